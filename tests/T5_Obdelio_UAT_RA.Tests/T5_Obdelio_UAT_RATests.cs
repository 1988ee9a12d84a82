using System;
using RT2012.Extensions;
using RT2012.Extensions.Tests;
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

        static IMoteur_Ventilation_Mecanique_Extension Moteur(string projet, Horloge horloge, Bouche_Soufflage soufflage, Bouche_Reprise reprise)
        {
            object data = HoteExtensions.LitDonnee("ObtientTypeDataVentilationMecanique", projet);
            IMoteur_Ventilation_Mecanique_Extension moteur = HoteExtensions.CreeMoteur<IMoteur_Ventilation_Mecanique_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Ventilation_Mecanique)data;
            HoteExtensions.AjouteEntrees(moteur, horloge);
            moteur.Ventil_Specifique_Soufflage_Collection.Add(soufflage);
            moteur.Ventil_Specifique_Repris_Collection.Add(reprise);
            moteur.Initialise();
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_ventilation_data()
        {
            IRT_Data_Ventilation_Mecanique data = (IRT_Data_Ventilation_Mecanique)HoteExtensions.LitDonnee("ObtientTypeDataVentilationMecanique", Projet);

            Assert.Equal("T5_Obdelio_UAT_RA.T5_Obdelio_UAT_RA_Data", data.GetType().FullName);
            Assert.Equal(1, data.Index);
            Assert.Equal(RT_Type_Ven_Meca.CTA_DAV, data.Type_Ventilation_Mecanique);
            Assert.Equal(0, data.Id_Puits_Hydraulique);
        }

        [Fact]
        public void Supply_fans_follow_the_occupancy_at_constant_flow()
        {
            Horloge horloge = new Horloge();
            ((Sortie<double>)horloge.Theta_ext).Valeur = 5.0;
            ((Sortie<double>)horloge.Rho_ext).Valeur = 1.25;
            ((Sortie<double>)horloge.Wesite).Valeur = 0.004;
            Bouche_Soufflage soufflage = new Bouche_Soufflage { Index = 1, Index_Groupe = 1, Qv_souf = 0.5, Qv_souf_cond = 0.5, Qv_souf_max = 0.5,
                Qv_souf_ZN_cond = 0.25, Qv_souf_CH_cond = 0.5, Temp_Int = 20.0, Rho_Int = 1.2, W_Int = 0.007, Aut_Ch_Int = 1, Dugd = 42 };
            Bouche_Reprise reprise = new Bouche_Reprise { Index = 2, Index_Groupe = 1, Qv_rep = -0.5, Qv_rep_cond = -0.5, Qv_rep_max = -0.5,
                Qv_rep_ZN_cond = -0.25, Qv_rep_CH_cond = -0.5, Temp_Int = 20.0, Rho_Int = 1.2, W_Int = 0.007, Aut_Ch_Int = 1, Dugd = 42 };
            IMoteur_Ventilation_Mecanique_Extension moteur = Moteur(Projet, horloge, soufflage, reprise);
            moteur.Ivent = new[] { 1, 0 };

            // Hour 0, occupied: the supply fans at their nominal-flow power; a two-damper unit has no extract fan.
            horloge.Heure(0);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Init();
            moteur.Run();
            Assert.Equal(300.0, (double)moteur.GetType().GetProperty("C_Vent").GetValue(moteur, null), 9);

            // Hour 1, unoccupied: the unoccupied power.
            horloge.Heure(1);
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Init();
            moteur.Run();
            Assert.Equal(80.0, (double)moteur.GetType().GetProperty("C_Vent").GetValue(moteur, null), 9);
        }

        [Fact]
        public void Initialise_refuses_a_heating_supply_temperature_of_22_degrees_or_less()
        {
            Exception error = Assert.Throws<Exception>(() => Moteur(Projet.Replace("<T_sou_nom_chaud>35</T_sou_nom_chaud>", "<T_sou_nom_chaud>22</T_sou_nom_chaud>"),
                new Horloge(), new Bouche_Soufflage { Index_Groupe = 1 }, new Bouche_Reprise { Index_Groupe = 1 }));

            Assert.Contains("chauffage", error.Message);
        }
    }
}
