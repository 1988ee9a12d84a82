using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Elvilio_IxneRa_Gen_BE.Tests
{
    public class T5_Elvilio_IxneRa_Gen_BETests
    {
        // A water loop held at 20 °C all year (1 m3, allowed drop 2 K, 0.5 m3/h, 80 W pump) whose
        // only recoverer is a waste-water tank at the loop's temperature, fed by an office group
        // whose outlet serves no one: nothing is recovered; no cooling back-up.
        const string Projet =
            "<T5_Elvilio_IxneRa_Gen_BE><Index>7</Index><Name>Boucle eau</Name><Id_Source_Amont>1</Id_Source_Amont>" +
            "<Id_recup_ae>0</Id_recup_ae><Id_recup_eu>1</Id_recup_eu><Id_recup_sol>0</Id_recup_sol>" +
            "<debit_eau_boucle>0.5</debit_eau_boucle><Paux_boucle>80</Paux_boucle><theta_min_boucle>20</theta_min_boucle><theta_max_boucle>20</theta_max_boucle>" +
            "<Id_mois_mini_boucle>1</Id_mois_mini_boucle><volume_boucle>1</volume_boucle><chute_temp_boucle>2</chute_temp_boucle>" +
            "<Nb_cuve>1</Nb_cuve><V_cuve>1000</V_cuve><UA_cuve>1</UA_cuve><UA_ech>200</UA_ech>" +
            "<Id_appoint_froid_boucle>0</Id_appoint_froid_boucle>" +
            "<ECS_EU>16 100 1 0 1 0 0 0 1 1</ECS_EU></T5_Elvilio_IxneRa_Gen_BE>";

        [Fact]
        public void Project_element_reads_as_the_water_loop_generator()
        {
            NORBEMEX_Data_Generateur data = (NORBEMEX_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet);

            Assert.Equal("T5_Elvilio_IxneRa_Gen_BE.T5_Elvilio_IxneRa_Gen_BE_Data", data.GetType().FullName);
            Assert.Equal(7, data.Index);
            Assert.Equal(E_Id_Fluide.Eau, data.Id_Fl_Aval);
        }

        [Fact]
        public void Without_recovery_the_loop_gives_its_stored_heat_and_leaves_the_rest_unmet()
        {
            object data = PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            PluginHost.Entrees(moteur, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.Jour_annee, 0 }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.IMOIS, RT_Mois.Janvier },
                { RT_Types_SortiesClimat.Theta_ext, 0.0 }, { RT_Types_SortiesClimat.Wesite, 0.0 },
            });
            moteur.Initialise();
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;

            moteur.Init_OnNewHour(this, EventArgs.Empty);

            // The loop's stored heat is 1 m3 × 1.163 × 2 K; the rest of the 5000 asked is unmet.
            double stocke = 1 * 1.163 * 2;
            Assert.Equal(stocke, chauffage.Run_Ch(5000, 35, 1), 9);
            Assert.Equal(5000 - stocke, moteur.Qrest, 9);
            // The loop pump is counted once in the hour, on the first call.
            Assert.Equal(80.0, chauffage.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);
            chauffage.Run_Ch(1000, 35, 1);
            Assert.Equal(0.0, moteur.Waux_Pro, 9);
        }

        [Fact]
        public void RunRT2012_heats_the_example_house_from_the_ground_loop_before_its_electric_back_up()
        {
            XElement sortie = PluginHost.Calcule("Titre_V/T5_Elvilio_IxneRa_Gen_BE.xml").Root;
            XElement boucle = sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Index") == "1");
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();

            // The loop delivers the heat its ground recoverer brings; its electricity (the loop
            // pump) stays well below the heating need the electric back-up would otherwise meet.
            Assert.True((double)boucle.Element("Q_fou_3_postes") > 0);
            Assert.True((double)batiment.Element("O_Cef_ch_annuel") < (double)batiment.Element("O_B_Ch_annuel") / 2);
        }
    }
}
