using System;
using RT2012.Extensions;
using RT2012.Extensions.Tests;
using Xunit;

namespace T5_BRINETIX_Generateur_Echangeur_Geocooling.Tests
{
    public class T5_BRINETIX_Generateur_Echangeur_GeocoolingTests
    {
        /// <summary>A ground-loop exchanger of 2000 W/K, 3.6 m3/h on both sides, 5 K differences, 100 W pump.</summary>
        static string Projet(int typeAssociation)
        {
            return "<T5_BRINETIX_Gen_Echangeur_Geocooling><Index>4</Index><Name>Geocooling</Name>" +
                "<Type_Association>" + typeAssociation + "</Type_Association><Rdim>1</Rdim><Idpriorite_Fr>1</Idpriorite_Fr>" +
                "<Id_Source_Amont>1</Id_Source_Amont><Delta_Theta_aval>5</Delta_Theta_aval><qv_nom_aval>3.6</qv_nom_aval>" +
                "<Theta_r_source_lim>18</Theta_r_source_lim><Delta_Theta_amont>5</Delta_Theta_amont><UA_geo_nom>2000</UA_geo_nom>" +
                "<qv_nom_amont>3.6</qv_nom_amont><Pcprim_nom>100</Pcprim_nom></T5_BRINETIX_Gen_Echangeur_Geocooling>";
        }

        static IMoteur_Generateur_Extension Moteur(int typeAssociation)
        {
            object data = HoteExtensions.LitDonnee("ObtientTypeDataGenerateurInstantane", Projet(typeAssociation));
            IMoteur_Generateur_Extension moteur = HoteExtensions.CreeMoteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            HoteExtensions.AjouteEntrees(moteur, new Horloge());
            return moteur;
        }

        [Fact]
        public void Project_element_reads_as_the_generator_data()
        {
            IData_Generateur_Thermodynamique data = (IData_Generateur_Thermodynamique)HoteExtensions.LitDonnee("ObtientTypeDataGenerateurInstantane", Projet(0));

            Assert.Equal("T5_BRINETIX_Generateur_Echangeur_Geocooling.T5_BRINETIX_Generateur_Echangeur_Geocooling_Data", data.GetType().FullName);
            Assert.Equal(4, data.Index);
            Assert.Equal(1, data.Id_Source_Amont);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Refroidissement, ((NORBEMEX_Data_Generateur)data).Id_Fou_Gen);
        }

        [Fact]
        public void Cools_from_the_ground_while_the_source_is_cold_enough()
        {
            IMoteur_Generateur_Extension moteur = Moteur(0);
            IMoteur_Service_Refroidissement froid = (IMoteur_Service_Refroidissement)moteur;
            IMoteur_Generateur_Thermodynamique thermo = (IMoteur_Generateur_Thermodynamique)moteur;
            double rhoCe = 1006.0 / 3600.0 * 4190.0;

            // Source at 12 °C (return 9.5 °C, under the 18 °C limit): 3000 W asked, flow brought to the 5 K difference.
            thermo.Theta_amont = 12.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(3000.0, froid.Run_Fr(3000.0, 20.0, 1.0), 9);
            Assert.Equal(0.0, moteur.Qrest, 9);
            Assert.Equal(1, froid.Id_Refroidi);
            Assert.Equal(3000.0, thermo.Phi_Rejet, 9);
            Assert.Equal(3000.0 / (rhoCe * 5.0) / 3.6 * 100.0, moteur.Waux_Pro, 9);

            // Source at 25 °C (return 22.5 °C): geocooling stops and leaves the whole need.
            thermo.Theta_amont = 25.0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(0.0, froid.Run_Fr(3000.0, 20.0, 1.0));
            Assert.Equal(3000.0, moteur.Qrest);
            Assert.Equal(0, froid.Id_Refroidi);
            Assert.Equal(0.0, moteur.Waux_Pro);
        }

        [Fact]
        public void Alternating_mode_runs_only_when_it_covers_the_whole_need()
        {
            IMoteur_Generateur_Extension alterne = Moteur(1);
            IMoteur_Generateur_Extension complement = Moteur(0);
            ((IMoteur_Generateur_Thermodynamique)alterne).Theta_amont = 12.0;
            ((IMoteur_Generateur_Thermodynamique)complement).Theta_amont = 12.0;
            alterne.Init_OnNewHour(this, EventArgs.Empty);
            complement.Init_OnNewHour(this, EventArgs.Empty);

            // 30 kW asked: more than the exchanger gives at the nominal flow.
            double fourni = ((IMoteur_Service_Refroidissement)complement).Run_Fr(30000.0, 20.0, 1.0);

            Assert.InRange(fourni, 1.0, 29999.0);
            Assert.Equal(30000.0 - fourni, complement.Qrest, 9);
            Assert.Equal(0.0, ((IMoteur_Service_Refroidissement)alterne).Run_Fr(30000.0, 20.0, 1.0));
            Assert.Equal(30000.0, alterne.Qrest);
        }
    }
}
