using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Tests;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Obdelio_UAT_RA.Tests
{
    public class T5_Obdelio_UAT_RATests
    {
        // Two-damper rooftop unit at constant flow, no exchanger, no night cooling; supply fans of 300 W at the
        // nominal flow, 80 W unoccupied; adiabatic cooling above 26 °C inside.
        const string Projet =
            "<T5_Obdelio_UAT_RA><Index>1</Index><Name>UAT</Name><Id_Type_UT_DF>0</Id_Type_UT_DF><Id_Regulation_Debit>0</Id_Regulation_Debit>" +
            "<T_sou_nom_chaud>35</T_sou_nom_chaud><T_sou_nom_froid>16</T_sou_nom_froid><Type_regul_AN>0</Type_regul_AN><T_ENC>0</T_ENC><T_ENF>30</T_ENF>" +
            "<Pvent_souf_CH>300</Pvent_souf_CH><Pvent_rep_CH>200</Pvent_rep_CH><Pvent_souf_ZN_occ>150</Pvent_souf_ZN_occ><Pvent_souf_ZN_inocc>80</Pvent_souf_ZN_inocc>" +
            "<Pvent_rep_ZN_occ>100</Pvent_rep_ZN_occ><Pvent_rep_ZN_inocc>50</Pvent_rep_ZN_inocc><Type_adiab>0</Type_adiab><N_nom>0.8</N_nom>" +
            "<Theta_i_Base>26</Theta_i_Base><Delta_Theta_i1>1</Delta_Theta_i1><Delta_Theta_i2>5</Delta_Theta_i2><Type_Echangeur>0</Type_Echangeur>" +
            "<Certificat_Efficacite_Echangeur>2</Certificat_Efficacite_Echangeur><Epsilon>0</Epsilon><UA>0</UA><Type_Echangeur_Detaille>0</Type_Echangeur_Detaille>" +
            "<Is_ByPass>0</Is_ByPass><Pelec_ech>0</Pelec_ech><Is_Antigel>0</Is_Antigel><T_s_ech_rep_LIM>0</T_s_ech_rep_LIM>" +
            "<Id_Et>0</Id_Et><Is_Raf_noc>0</Is_Raf_noc></T5_Obdelio_UAT_RA>";

        static IMoteur_Ventilation_Mecanique_Extension Moteur(string projet, Dictionary<Enum, object> horloge, Bouche_Soufflage soufflage, Bouche_Reprise reprise)
        {
            object data = PluginHost.Read("ObtientTypeDataVentilationMecanique", projet);
            IMoteur_Ventilation_Mecanique_Extension moteur = PluginHost.Moteur<IMoteur_Ventilation_Mecanique_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Ventilation_Mecanique)data;
            PluginHost.Entrees(moteur, horloge);
            moteur.Ventil_Specifique_Soufflage_Collection.Add(soufflage);
            moteur.Ventil_Specifique_Repris_Collection.Add(reprise);
            moteur.Initialise();
            return moteur;
        }

        /// <summary>5 °C outside, 1.25 kg/m3, 4 g/kg, hour 0.</summary>
        static Dictionary<Enum, object> Horloge()
        {
            return new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 },
                { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesClimat.Theta_ext, 5.0 },
                { RT_Types_SortiesClimat.Rho_ext, 1.25 },
                { RT_Types_SortiesClimat.Wesite, 0.004 },
                { RT_Types_SortiesClimat.Teau, 0.0 },
            };
        }

        static void Heure(Dictionary<Enum, object> horloge, int t)
        {
            horloge[RT_Types_SortiesCalendrier.T_Simul] = t;
            horloge[RT_Types_SortiesCalendrier.Heure_Legal] = t % 24;
        }

        [Fact]
        public void Project_element_reads_as_the_ventilation_data()
        {
            IRT_Data_Ventilation_Mecanique data = (IRT_Data_Ventilation_Mecanique)PluginHost.Read("ObtientTypeDataVentilationMecanique", Projet);

            Assert.Equal("T5_Obdelio_UAT_RA.T5_Obdelio_UAT_RA_Data", data.GetType().FullName);
            Assert.Equal(1, data.Index);
            Assert.Equal(RT_Type_Ven_Meca.CTA_DAV, data.Type_Ventilation_Mecanique);
            Assert.Equal(0, data.Id_Puits_Hydraulique);
        }

        [Fact]
        public void Supply_fans_follow_the_occupancy_at_constant_flow()
        {
            Dictionary<Enum, object> horloge = Horloge();
            Bouche_Soufflage soufflage = new Bouche_Soufflage { Index = 1, Index_Groupe = 1, Qv_souf = 0.5, Qv_souf_cond = 0.5, Qv_souf_max = 0.5,
                Qv_souf_ZN_cond = 0.25, Qv_souf_CH_cond = 0.5, Temp_Int = 20.0, Rho_Int = 1.2, W_Int = 0.007, Aut_Ch_Int = 1, Dugd = 42 };
            Bouche_Reprise reprise = new Bouche_Reprise { Index = 2, Index_Groupe = 1, Qv_rep = -0.5, Qv_rep_cond = -0.5, Qv_rep_max = -0.5,
                Qv_rep_ZN_cond = -0.25, Qv_rep_CH_cond = -0.5, Temp_Int = 20.0, Rho_Int = 1.2, W_Int = 0.007, Aut_Ch_Int = 1, Dugd = 42 };
            IMoteur_Ventilation_Mecanique_Extension moteur = Moteur(Projet, horloge, soufflage, reprise);
            moteur.Ivent = new[] { 1, 0 };

            // Hour 0, occupied: the supply fans at their nominal-flow power; a two-damper unit has no extract fan.
            Heure(horloge, 0);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Init();
            moteur.Run();
            Assert.Equal(300.0, (double)moteur.GetType().GetProperty("C_Vent").GetValue(moteur, null), 9);

            // Hour 1, unoccupied: the unoccupied power.
            Heure(horloge, 1);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Init();
            moteur.Run();
            Assert.Equal(80.0, (double)moteur.GetType().GetProperty("C_Vent").GetValue(moteur, null), 9);
        }

        [Fact]
        public void Initialise_refuses_a_heating_supply_temperature_of_22_degrees_or_less()
        {
            Exception error = Assert.Throws<Exception>(() => Moteur(Projet.Replace("<T_sou_nom_chaud>35</T_sou_nom_chaud>", "<T_sou_nom_chaud>22</T_sou_nom_chaud>"),
                Horloge(), new Bouche_Soufflage { Index_Groupe = 1 }, new Bouche_Reprise { Index_Groupe = 1 }));

            Assert.Contains("chauffage", error.Message);
        }

        [Fact]
        public void Run_of_the_example_draws_between_the_unoccupied_and_the_heating_supply_fan_power()
        {
            // The unit ventilates the offices of the example through one supply and one extract
            // terminal; a two-damper unit has no extract fan, so each hour its supply fans draw
            // between their unoccupied 80 W and their heating-mode 300 W.
            XElement batiment = PluginHost.Calcule("Titre_V/T5_Obdelio_UAT_RA.xml").Descendants("Sortie_Batiment_C").Single();
            double ventilateurs = (double)batiment.Element("O_Cef_aux_ventilateur_annuel") * (double)batiment.Element("O_Shon_RT");

            Assert.InRange(ventilateurs, 80.0 * 8.76, 300.0 * 8.76);
        }
    }
}
