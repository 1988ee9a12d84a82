using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Tests;
using RT2012.Plugins.Tests;
using Xunit;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv.Tests
{
    public class BRAROTO_VMC_Double_Flux_Ech_IndivTests
    {
        // Fans of 40 W at peak, 20 W otherwise; exchanger 0.8 with a bypass (winter: over 10 °C outside and
        // 21 °C inside; summer: over 12 °C outside and 19 °C inside); no antifreeze.
        const string Projet =
            "<BRAROTO_VMC_Double_Flux_Ech_Indiv><Index>1</Index><Name>VMC DF</Name>" +
            "<Pvent_base_souf>20</Pvent_base_souf><Pvent_pointe_souf>40</Pvent_pointe_souf><Pvent_base_rep>20</Pvent_base_rep><Pvent_pointe_rep>40</Pvent_pointe_rep>" +
            "<Certificat_Efficacite_Echangeur>2</Certificat_Efficacite_Echangeur><Epsilon_eq>0.8</Epsilon_eq><Is_ByPass>1</Is_ByPass><Is_Antigel>0</Is_Antigel>" +
            "<T_ext_bp_hiver>10</T_ext_bp_hiver><T_int_bp_hiver>21</T_int_bp_hiver><T_ext_bp_ete>12</T_ext_bp_ete><T_int_bp_ete>19</T_int_bp_ete>" +
            "<b>1</b><R_rep_int>0</R_rep_int><R_souf_int>0</R_souf_int><Phi_conduit_coll_vert>0</Phi_conduit_coll_vert><T_sec_h_rep_LIM>0</T_sec_h_rep_LIM>" +
            "<Id_Et>0</Id_Et></BRAROTO_VMC_Double_Flux_Ech_Indiv>";

        [Fact]
        public void Project_element_reads_as_the_ventilation_data()
        {
            IRT_Data_Ventilation_Mecanique data = (IRT_Data_Ventilation_Mecanique)PluginHost.Read("ObtientTypeDataVentilationMecanique", Projet);

            Assert.Equal("BRAROTO_VMC_Double_Flux_Ech_Indiv.BRAROTO_VMC_Double_Flux_Ech_Indiv_Data", data.GetType().FullName);
            Assert.Equal(1, data.Index);
            Assert.Equal(RT_Type_Ven_Meca.VMC_Double_Flux, data.Type_Ventilation_Mecanique);
            Assert.Equal(0, data.Id_Puits_Hydraulique);
        }

        [Fact]
        public void Exchanger_preheats_the_supply_air_unless_bypassed()
        {
            object data = PluginHost.Read("ObtientTypeDataVentilationMecanique", Projet);
            IMoteur_Ventilation_Mecanique_Extension moteur = PluginHost.Moteur<IMoteur_Ventilation_Mecanique_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Ventilation_Mecanique)data;
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 },
                { RT_Types_SortiesClimat.Theta_ext, 0.0 },
                { RT_Types_SortiesClimat.Rho_ext, 0.0 },
                { RT_Types_SortiesClimat.Wesite, 0.0 },
                { RT_Types_SortiesClimat.Teau, 0.0 },
            };
            PluginHost.Entrees(moteur, horloge);
            // One dwelling: 0.1 m3/s blown and extracted, 20 °C inside, peak flow 42 h of the 168 h week.
            Bouche_Soufflage soufflage = new Bouche_Soufflage { Qv_souf = 0.1, Qv_souf_cond = 0.1, Rho_Souff = 1.2, Temp_Int = 20.0, Rho_Int = 1.2, Dugd = 42 };
            Bouche_Reprise reprise = new Bouche_Reprise { Qv_rep = 0.1, Qv_rep_cond = 0.1, Temp_Int = 20.0, Rho_Int = 1.2, Aut_Ch_Int = 1, Dugd = 42 };
            moteur.Ventil_Specifique_Soufflage_Collection.Add(soufflage);
            moteur.Ventil_Specifique_Repris_Collection.Add(reprise);
            moteur.Initialise();

            // Hour 0, heating, 0 °C outside: fans of (40 × 42 + 20 × 126) / 168 = 25 W each; 80 % of their
            // power heats the air, then the exchanger brings the supply 80 % of the way to 20 °C.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            double chauffeVentilateur = 0.8 * 25.0 / (1006.0 * 0.1 * 1.2);
            Assert.Equal(chauffeVentilateur + 0.8 * (20.0 - chauffeVentilateur), soufflage.Temp_Souff, 9);
            Assert.Equal(20.0 - 0.8 * (20.0 - chauffeVentilateur) + chauffeVentilateur, moteur.T_Extrait, 9);
            Assert.Equal(50.0, soufflage.C_vent_Qv, 9);

            // Hour 1, no heating, 18 °C outside: bypass, the supply only takes the fan heat.
            reprise.Aut_Ch_Int = 0;
            horloge[RT_Types_SortiesClimat.Theta_ext] = 18.0;
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 1;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            Assert.InRange(soufflage.Temp_Souff, 18.0, 18.5);
        }

        [Fact]
        public void Hour_without_heating_has_no_antifreeze_left_from_the_hour_before()
        {
            object data = PluginHost.Read("ObtientTypeDataVentilationMecanique", Projet.Replace("<Is_Antigel>0</Is_Antigel>", "<Is_Antigel>1</Is_Antigel>"));
            IMoteur_Ventilation_Mecanique_Extension moteur = PluginHost.Moteur<IMoteur_Ventilation_Mecanique_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Ventilation_Mecanique)data;
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 },
                { RT_Types_SortiesClimat.Theta_ext, -15.0 },
                { RT_Types_SortiesClimat.Rho_ext, 0.0 },
                { RT_Types_SortiesClimat.Wesite, 0.0 },
                { RT_Types_SortiesClimat.Teau, 0.0 },
            };
            PluginHost.Entrees(moteur, horloge);
            Bouche_Soufflage soufflage = new Bouche_Soufflage { Qv_souf = 0.1, Qv_souf_cond = 0.1, Rho_Souff = 1.2, Temp_Int = 20.0, Rho_Int = 1.2, Dugd = 42 };
            Bouche_Reprise reprise = new Bouche_Reprise { Qv_rep = 0.1, Qv_rep_cond = 0.1, Temp_Int = 20.0, Rho_Int = 1.2, Aut_Ch_Int = 1, Dugd = 42 };
            moteur.Ventil_Specifique_Soufflage_Collection.Add(soufflage);
            moteur.Ventil_Specifique_Repris_Collection.Add(reprise);
            moteur.Initialise();

            // Hour 0, heating, -15 °C outside: the supply is heated to -5 °C ahead of the exchanger.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            Assert.True(moteur.Q_Chaud_Antigel > 0.0, moteur.Q_Chaud_Antigel + " <= 0");

            // Hour 1, no heating: no antifreeze, and the terminal is charged the two fans only.
            reprise.Aut_Ch_Int = 0;
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 1;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            Assert.Equal(0.0, moteur.Q_Chaud_Antigel);
            Assert.Equal(50.0, soufflage.C_vent_Qv, 9);
        }

        [Fact]
        public void Run_of_the_example_uses_the_weekly_mean_fan_power_all_year()
        {
            // One supply and one extract terminal of the example house on the unit; manual control
            // (14 h of peak flow a week): each fan draws (40 × 14 + 20 × 154) / 168 W every hour.
            XElement batiment = PluginHost.Calcule("Titre_V/BRAROTO_VMC_Double_Flux_Ech_Indiv.xml").Descendants("Sortie_Batiment_C").Single();
            double shon = (double)batiment.Element("O_Shon_RT");
            double ventilateurs = 2.0 * (40.0 * 14.0 + 20.0 * 154.0) / 168.0 * 8760.0 / 1000.0 / shon;

            // The output rounds to 0.1 kWh/m2.
            Assert.InRange((double)batiment.Element("O_Cef_aux_ventilateur_annuel"), ventilateurs - 0.051, ventilateurs + 0.051);
        }
    }
}
