using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Lorvolin_PAC_TripleService.Tests
{
    public class T5_Lorvolin_PAC_TripleServiceTests
    {
        // The performance tables are the product's own (data constructor); the project gives the
        // model and the temperature limits.
        const string Projet =
            "<T5_Lorvolin_PAC_TripleService><Index>7</Index><Name>Aquarea</Name><Pac_Aquarea>0</Pac_Aquarea><Rdim>1</Rdim>" +
            "<Id_Source_Amont>1</Id_Source_Amont><Lim_Theta_Ch>0</Lim_Theta_Ch><Lim_Theta_Ecs>0</Lim_Theta_Ecs><Lim_Theta_Fr>0</Lim_Theta_Fr><Typo_Emetteur_Ch>1</Typo_Emetteur_Ch><Typo_Emetteur_Fr>1</Typo_Emetteur_Fr>" +
            "</T5_Lorvolin_PAC_TripleService>";

        [Fact]
        public void Run_Ch_works_on_the_air_water_heating_table()
        {
            object data = PluginHost.Read("ObtientTypeDataSourceBallon", Projet);
            IMoteur_Generateur_Extension moteur = PluginHost.Moteur<IMoteur_Generateur_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Generateur)data;
            moteur.Initialise();
            IMoteur_Service_Chauffage chauffage = (IMoteur_Service_Chauffage)moteur;
            ((IMoteur_Generateur_Thermodynamique)moteur).Theta_amont = 7.0;

            // Pivot cell 7 °C air / 32.5 °C water: 0.87 kW absorbed at COP 5.23.
            double pfou = 870.0 * 5.23;
            Assert.Equal(pfou, chauffage.Pn_Gen_Ch, 6);

            // Hour 0: the full capacity at 32.5 °C.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(pfou, chauffage.Run_Ch(20000.0, 32.5, 1.0), 6);
            Assert.Equal(20000.0 - pfou, moteur.Qrest, 6);

            // Hour 1: half load, above LRcontmin 0.4: the compressor modulates (certified
            // auxiliaries 1.15 % of 870 W, CCP 1 at LRcontmin).
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            Assert.Equal(pfou / 2, chauffage.Run_Ch(pfou / 2, 32.5, 1.0), 6);
            double paux = 0.0115 * 870.0, pcomp = 870.0 - paux;
            double ccpNet = 0.4 * pcomp / (0.4 * 870.0 - paux);
            double copLR = pfou / pcomp * (1 + (ccpNet - 1) * (0.5 / 0.6));
            Assert.Equal(pfou / 2 / copLR + paux, moteur.Q_cons, 6);
            Assert.Equal(0.5, moteur.Taux_Charge, 9);
        }

        [Fact]
        public void Run_of_the_example_heats_the_hot_water_for_less_electricity_than_the_heat_it_gives()
        {
            // The heat pump is the base source of the house's 200 L tank: over the year its hot-water
            // electricity lies between the heat it gives divided by its DHW pivot COP (2.56, from its table) and that heat.
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_Lorvolin_PAC_TripleService.xml");
            double chaleur = PluginHost.Chaleur(sortie, "Pompe à chaleur Aquarea");
            double electricite = PluginHost.Batiment(sortie, "O_Cef_ecs_annuel");

            Assert.True(chaleur > 0.0);
            Assert.InRange(electricite, chaleur / 2.56, chaleur);
        }
    }
}
