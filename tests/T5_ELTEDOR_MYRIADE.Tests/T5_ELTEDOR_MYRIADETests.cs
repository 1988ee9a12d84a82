using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;
using Faux = RT2012.Plugins.Tests.Faux<RT2012.Extensions.IMoteur_Ventilation_Mecanique>;

namespace T5_ELTEDOR_MYRIADE.Tests
{
    public class T5_ELTEDOR_MYRIADETests
    {
        // The storage tank source of the gas heat pumps: 300 l in five zones, declared losses
        // 2 W/K, the heat pumps return it 5 K colder, plain water, no recovery (ventilation, grey water or
        // mains water).
        const string Source =
            "<T5_ELTEDOR_MYRIADE><Index>8</Index><Name>Ballon source</Name><Delta_Theta_Evap_Ch>5</Delta_Theta_Evap_Ch>" +
            "<Is_eau_glycolee>0</Is_eau_glycolee><V_tot>300</V_tot><UA_s>2</UA_s><Theta_Max>60</Theta_Max>" +
            "<Is_recup_eau_de_ville>0</Is_recup_eau_de_ville><Is_recup_ventilation>0</Is_recup_ventilation><Type_recup_EG>0</Type_recup_EG>" +
            "</T5_ELTEDOR_MYRIADE>";

        /// <summary>The gas heat pump drawing on the tank (stand-in for the engine's generator).</summary>
        class Pac : IMoteur_Generateur_Thermodynamique
        {
            public NORBEMEX_Data_Generateur Data { get; set; }
            public double Theta_amb { get; set; }
            public double Qrest { get; set; }
            public double Phi_vc { get; set; }
            public double Qprelec { get; set; }
            public double Waux_Pro { get; set; }
            public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Gaz; } }
            public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }
            public double Pmax { get; set; }
            public double Q_cons { get; set; }
            public double Taux_Charge { get; set; }
            public double Q_fou { get; set; }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            public double Phi_Rejet { get; set; }
        }

        static IMoteur_Source_Amont_Extension Cree(Pac pac)
        {
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Source);
            IMoteur_Source_Amont_Extension source = PluginHost.Moteur<IMoteur_Source_Amont_Extension>(data);
            source.Data = (NORBEMEX_Data_Source_Amont)data;
            PluginHost.Entrees(source, new Dictionary<Enum, object>
            {
                { RT_Types_SortiesCalendrier.T_Simul, 0 }, { RT_Types_SortiesCalendrier.Heure_Legal, 0 },
                { RT_Types_SortiesCalendrier.IMOIS, default(RT_Mois) }, { RT_Types_SortiesCalendrier.Jsem, RT_Jour.Lundi },
                { RT_Types_SortiesCalendrier.Jour_Mois, 0 }, { RT_Types_SortiesCalendrier.Jour_annee, 0 },
                { RT_Types_SortiesClimat.Teau, 0.0 }, { RT_Types_SortiesClimat.Theta_ext, 0.0 },
            });
            source.VMC_DF_SF_Extraction = Faux.Cree(new Dictionary<string, object>());
            source.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique> { pac };
            source.Initialise();
            return source;
        }

        [Fact]
        public void Project_elements_read_as_the_six_data_classes_of_the_suite()
        {
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Data",
                PluginHost.Read("ObtientTypeDataSourceAmont", Source).GetType().FullName);
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Ballon_Data",
                PluginHost.Read("ObtientTypeDataProductionStockage", "<T5_ELTEDOR_MYRIADE_Ballon><Index>1</Index></T5_ELTEDOR_MYRIADE_Ballon>").GetType().FullName);
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data",
                PluginHost.Read("ObtientTypeDataSourceBallon", "<T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS><Index>2</Index></T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS>").GetType().FullName);
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data",
                PluginHost.Read("ObtientTypeDataSourceBallon", "<T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS><Index>3</Index></T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS>").GetType().FullName);
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data",
                PluginHost.Read("ObtientTypeDataSourceBallonAppoint", "<T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS><Index>4</Index></T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS>").GetType().FullName);
            object ds = PluginHost.Read("ObtientTypeDataSourceBallonAppoint", "<T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS><Index>5</Index></T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS>");
            Assert.Equal("T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data", ds.GetType().FullName);
            Assert.Equal(RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS, ((NORBEMEX_Data_Generateur)ds).Id_Fou_Gen);
        }

        [Fact]
        public void Source_tank_without_grey_water_emitters_saves_and_reads_back()
        {
            // The tank above has no grey-water group, so its ECS_EG matrix has no row.
            object data = PluginHost.Read("ObtientTypeDataSourceAmont", Source);
            XmlSerializer serializer = new XmlSerializer(data.GetType());
            StringWriter texte = new StringWriter();
            serializer.Serialize(texte, data);

            Assert.Equal(300.0, (double)PluginHost.Lit(serializer.Deserialize(new StringReader(texte.ToString())), "V_tot"));
        }

        [Fact]
        public void Heat_pump_draw_cools_the_tank_it_takes_its_upstream_temperature_from()
        {
            // The pump takes 1000 W from the tank (a negative rejection).
            Pac pac = new Pac { Phi_Rejet = -1000 };
            IMoteur_Source_Amont_Extension source = Cree(pac);

            // At the start all five 60 l zones are at 10 °C; the upper three can give down to -5 °C.
            Assert.Equal(1.163 * 3 * 60 * (10 + 5), source.Calcul_Puissance_Fournie_Maximale(1, 1, RT_Types_Fonctionnements_Generateur.ECS), 9);

            source.Init_OnNewHour(this, EventArgs.Empty);
            source.Run_Temp_Amont();

            // 1000 Wh taken from 300 l: the mean tank temperature falls by 1000 / (300 × 1.163) K;
            // the pumps see the mean of the tank before and after the hour.
            double attendu = 10 - 1000 / (2 * 300 * 1.163);
            Assert.Equal(attendu, source.Theta_Amont_Gnr, 9);
            Assert.Equal(attendu, pac.Theta_amont, 9);
        }

        [Fact]
        public void Gas_heat_pump_on_its_default_burner_cycles_at_part_load_for_a_finite_gas_use()
        {
            // The example's gas heat pump with its burner status left at the default (on/off cycling).
            object data = PluginHost.Read("ObtientTypeDataSourceBallon",
                "<T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS><Index>2</Index><Name>PAC gaz eau/eau</Name><Rdim>1</Rdim><Sys_Thermo>2</Sys_Thermo>" +
                "<Statut_Donnee_Ecs>2</Statut_Donnee_Ecs><Statut_Val_Pivot_Ecs>1</Statut_Val_Pivot_Ecs><Val_GUE_Ecs>1.5</Val_GUE_Ecs><Val_Pabs_Ecs>1</Val_Pabs_Ecs>" +
                "<Statut_Paux_Pivot_Ecs>1</Statut_Paux_Pivot_Ecs><Val_Paux_pc_Ecs>0.05</Val_Paux_pc_Ecs><Theta_Max_Av_Ecs>65</Theta_Max_Av_Ecs><Theta_Min_Am_Ecs>-5</Theta_Min_Am_Ecs>" +
                "</T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS>");
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            IMoteur_Generateur_Thermodynamique pac = (IMoteur_Generateur_Thermodynamique)moteur;
            pac.Theta_amont = 10;
            pac.Theta_amb = 20;

            // A third of the 1.2 kW it gives at full load: it burns less gas than a boiler would,
            // but more than at its declared GUE of 1.5.
            ((IMoteur_Service_ECS)moteur).Run_Ecs(400, 50, 1);

            Assert.InRange(pac.Q_cons, 400 / 1.5, 400);
        }

        [Fact]
        public void RunRT2012_heat_pump_of_the_example_heats_the_house_from_the_tank_the_extract_air_warms()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_ELTEDOR_MYRIADE.xml");

            // The source tank, warmed by the extract air of the ventilation, lets the heat pump
            // meet most of the heating need for less electricity than that need.
            Assert.True(PluginHost.Chaleur(sortie, "Pompe à chaleur eau/eau") > PluginHost.Batiment(sortie, "O_B_Ch_annuel") / 2);
            Assert.True(PluginHost.BatimentParM2(sortie, "O_Cef_ch_annuel") < PluginHost.BatimentParM2(sortie, "O_B_Ch_annuel"));
        }

        [Fact]
        public void RunRT2012_gas_heat_pump_heats_the_tank_water_from_the_source_tank_for_less_gas_than_its_heat()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_ELTEDOR_MYRIADE_Ballon.xml");

            // The gas heat pump of the MYRIADE tank, drawing the water of the source tank, gives
            // most of the hot water (the electric back-up the rest) and burns the building's only
            // gas: its yearly gas utilisation is above a boiler's 1 and below its declared pivot 1.5.
            double chaleur = PluginHost.Chaleur(sortie, "PAC gaz eau/eau");
            double gaz = PluginHost.Batiment(sortie, "O_Cef_gaz_imp_ecs_annuel");
            Assert.True(chaleur > 10 * PluginHost.Chaleur(sortie, "Résistance d'appoint"));
            Assert.InRange(chaleur / gaz, 1.0, 1.5);
        }
    }
}
