/*
 * Checks that the digital radiator plugin reads its project XML into generator data, then drives
 * its engine hour by hour and checks a full example run. The engine test follows a fixed order:
 * read the data, build the engine with PluginHost.Moteur, assign Data, call Initialise, hand over
 * the clock dictionary with Entrees, then for each hour set T_Simul, call Init_OnNewHour and call
 * Run_Ch. The expected values are rebuilt from the XML's powers, which shows how the boards' heat,
 * the standby draw and the electric backup share the demand.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_VALTADOR_Radiateur_Numerique.Tests
{
    public class T5_VALTADOR_Radiateur_NumeriqueTests
    {
        // Two radiators of 790 W, boards 390 W, standby 12 W, supply efficiency 0.82.
        const string Projet =
            "<T5_VALTADOR_Radiateur_Numerique><Index>3</Index><Name>Radiateurs</Name><Rdim>2</Rdim><Idpriorite_Ch>1</Idpriorite_Ch>" +
            "<Pw_abs_Qrad_pc>790</Pw_abs_Qrad_pc><Pw_abs_CM_pc>390</Pw_abs_CM_pc><Pw_abs_veille>12</Pw_abs_veille>" +
            "<η_alimentation>0.82</η_alimentation></T5_VALTADOR_Radiateur_Numerique>";

        [Fact]
        public void Project_element_reads_as_the_generator_data()
        {
            // The key string picks which data type the host builds from the element.
            IRT_Data_Generateur data = (IRT_Data_Generateur)PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet);

            Assert.Equal("T5_VALTADOR_Radiateur_Numerique.T5_VALTADOR_Radiateur_Numerique_Data", data.GetType().FullName);
            Assert.Equal(3, data.Index);
            Assert.Equal(2, data.Rdim);
            // The element gives a heating priority, so the data is expected to be a heating
            // generator.
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage, ((NORBEMEX_Data_Generateur)data).Id_Fou_Gen);
        }

        [Fact]
        public void Boards_heat_first_then_the_backup_takes_the_rest()
        {
            object data = PluginHost.Read("ObtientTypeDataGenerateurInstantane", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            // The hours below write T_Simul into this dictionary after Entrees has received it.
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object>();
            PluginHost.Entrees(moteur, horloge);
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;
            // The extra consumption per watt of board heat when the supply efficiency is 0.82
            // instead of 0.95: 1.2195 − 1.0526 ≈ 0.1669.
            double surplusAlimentation = 1.0 / 0.82 - 1.0 / 0.95;

            // Hour 0: 500 W asked, within what the boards take ((780 + 24) / 0.82 W).
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            // The 500 W asked is below the boards' limit of 980.49 W, so it is fully delivered.
            Assert.Equal(500.0, chauffage.Run_Ch(500.0, 45.0, 1.0), 9);
            // The board heat is the demand less the two 12 W standbys, times the efficiency: (500
            // − 24) × 0.82 = 390.32 W.
            double qcm = (500.0 - 24.0) * 0.82;
            // 24 + 0.1669 × 390.32 + 0.39 ≈ 89.53 W.
            Assert.Equal(24.0 + surplusAlimentation * qcm + 0.1 / 100.0 * qcm, moteur.Q_cons, 9);
            Assert.Equal(moteur.Q_cons, chauffage.Q_Cef_Ch[RT_Types_Energies.Electricite], 9);
            // The nominal power is the two radiators' 790 W each.
            Assert.Equal(1580.0, chauffage.Pn_Gen_Ch);

            // Hour 1: 2000 W asked, over the 1580 W of the two radiators; the backup heats past the boards.
            horloge[RT_Types_SortiesCalendrier.T_Simul] = 1;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(1580.0, chauffage.Run_Ch(2000.0, 45.0, 1.0), 9);
            Assert.Equal(420.0, moteur.Qrest, 9);
            Assert.Equal(1.0, moteur.Taux_Charge);
            // The backup covers what the boards cannot: 1580 − 804 / 0.82 ≈ 599.51 W.
            double appoint = 1580.0 - (780.0 + 24.0) / 0.82;
            // The boards are at their full 2 × 390 = 780 W, so Q_cons is about 24 + 130.17 +
            // 599.51 + 0.78 ≈ 754.46 W.
            Assert.Equal(24.0 + surplusAlimentation * 780.0 + appoint + 0.1 / 100.0 * 780.0, moteur.Q_cons, 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_house_for_less_electricity_than_the_heat_it_gives()
        {
            // Six radiators heat the house; the boards' heat is paid by the computing, so the
            // heating electricity (standby, supply losses, backup) stays well under the heat given.
            XElement sortie = PluginHost.Calcule("Titre_V/T5_VALTADOR_Radiateur_Numerique.xml").Root;
            XElement generateur = sortie.Descendants("Sortie_Generateur").Single();
            XElement batiment = sortie.Descendants("Sortie_Batiment_C").Single();
            double chaleur = (double)generateur.Element("Q_fou_3_postes");
            // The annual value per unit area is multiplied by the area to get the building's
            // total.
            double electricite = (double)batiment.Element("O_Cef_ch_annuel") * (double)batiment.Element("O_Shon_RT");

            Assert.Equal("Radiateurs numériques", (string)generateur.Element("Name"));
            Assert.True(electricite > 0.0 && electricite < chaleur, electricite + " kWh for " + chaleur + " kWh");
        }
    }
}
