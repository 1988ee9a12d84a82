using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Emetteur_ECS;
using RT2012.Extensions.Groupe;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_Valtador_Computing_Chaudiere_Numerique_Distribution.Tests
{
    public class T5_Valtador_Computing_Chaudiere_Numerique_DistributionTests
    {
        // Loop of 100 m in and 50 m out of the heated volume at 0.2 W/m.K, 40 W pump stopped in holidays,
        // two boilers each giving back -25 W/°C × θ + 1750 W between 50 and 70 °C.
        const string Projet =
            "<T5_Valtador_Computing_Chaudiere_Numerique_Distribution><Index>1</Index><Name>Boucle QB1</Name><Id_Gen>5</Id_Gen>" +
            "<L_vc_prim_bcl_e>100</L_vc_prim_bcl_e><L_hvc_prim_bcl_e>50</L_hvc_prim_bcl_e><U_prim_e>0.2</U_prim_e>" +
            "<Type_gest_circ_e>1</Type_gest_circ_e><P_circ_prim_e>40</P_circ_prim_e><Rdim>2</Rdim><Paux_chaudiere>30</Paux_chaudiere>" +
            "<Pnom_chaudiere>3</Pnom_chaudiere><Theta_max_Pmax>50</Theta_max_Pmax><Theta_max>70</Theta_max>" +
            "<Alpha_Pfou>-25</Alpha_Pfou><Beta_Pfou>1750</Beta_Pfou></T5_Valtador_Computing_Chaudiere_Numerique_Distribution>";

        /// <summary>A group's DHW distribution (stand-in for the engine's) asking for 60 °C.</summary>
        class Distribution_Groupe : IMoteur_Distribution_Groupe_ECS
        {
            public double B2nd { get; set; }
            public double Phi_Sys_2nd_Ecs { get; set; }
            public double theta_2nd_e { get; set; }
            public double V_ef_ECS { get; set; }
            public double[] i_ecs { get; set; }
            public int Id_encl_e { get; set; }
            public int Id_Gr { get; set; }
            public int Id_Em { get; set; }
            public int Id_Et { get; set; }
            public IMoteur_Groupe Groupe { get; set; }
            public IMoteur_Emetteur_ECS Emetteur_ECS { get; set; }
            public void Run() { }
        }

        /// <summary>The groups' distributions as the engine hands them to the inter-group network.</summary>
        class Distributions_Groupes : List<IMoteur_Distribution_Groupe_ECS>, IMoteur_Distribution_Groupe_ECS_Collection
        {
            public double Phi_ds_req_Ecs { get; set; }
            public List<int> List_Gr { get; set; }
            public double Theta_depart_prim_e { get; set; }
            public double V_ef_ECS { get; set; }
            public int Id_encl_e { get; set; }
            public void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e) { }
            public void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs) { }
        }

        [Fact]
        public void Project_element_reads_as_the_distribution_data()
        {
            IRT_Data_Distribution_Intergroupe_ECS data = (IRT_Data_Distribution_Intergroupe_ECS)PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Projet);

            Assert.Equal("T5_Valtador_Computing_Chaudiere_Numerique_Distribution.T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data", data.GetType().FullName);
            Assert.Equal(1, data.Index);
            Assert.Equal(40.0, (double)data.GetType().GetProperty("P_circ_prim_e").GetValue(data, null));
        }

        [Fact]
        public void Loop_losses_less_the_boilers_heat_add_to_the_groups_need()
        {
            object data = PluginHost.Read("ObtientTypeDataDistributionIntergroupeECS", Projet);
            IMoteur_Distribution_Intergroupe_ECS_Extension moteur = PluginHost.Moteur<IMoteur_Distribution_Intergroupe_ECS_Extension>(data);
            moteur.Data = (NORBEMEX_Data_Distribution_Intergroupe_ECS)data;
            moteur.Initialise();
            Dictionary<Enum, object> horloge = new Dictionary<Enum, object> { { RT_Types_SortiesClimat.Theta_ext, 0.0 } };
            PluginHost.Entrees(moteur, horloge);
            Distributions_Groupes groupes = new Distributions_Groupes { Phi_ds_req_Ecs = 1000.0, Theta_depart_prim_e = 60.0, Id_encl_e = 1 };
            groupes.Add(new Distribution_Groupe { theta_2nd_e = 60.0 });
            moteur.Dist_Second_ECS_Collection = groupes;
            moteur.B2nd = 1.0;
            moteur.Init();

            // Loop on, 0 °C outside: mean 57.5 °C; 750 W + 575 W lost, 625 W given back by the boilers.
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            Assert.Equal(57.5, moteur.theta_moy_prim_e, 9);
            Assert.Equal(750.0, moteur.phi_pertes_vc_prim_e, 9);
            Assert.Equal(575.0, moteur.phi_pertes_hvc_prim_e, 9);
            Assert.Equal(40.0, moteur.W_aux_e);
            Assert.Equal(30.0, moteur.W_rechauf_e);
            Assert.Equal(1000.0 + 700.0, (double)moteur.GetType().GetProperty("Phi_Sys_Prim_Ecs").GetValue(moteur, null), 9);

            // Loop off (holidays): no loss and the pump stops; the boilers' heat is not taken off the need.
            groupes.Id_encl_e = 0;
            moteur.Init_OnNewHour(this, EventArgs.Empty);
            moteur.Run();
            Assert.Equal(0.0, moteur.phi_pertes_vc_prim_e);
            Assert.Equal(0.0, moteur.W_aux_e);
            Assert.Equal(1000.0, (double)moteur.GetType().GetProperty("Phi_Sys_Prim_Ecs").GetValue(moteur, null), 9);
        }

        [Fact]
        public void Run_of_the_example_runs_the_loop_pump_all_year()
        {
            // The example house's DHW reaches its group through a 40 m loop whose 30 W pump has no
            // holiday stop: (30 W x 8760 h) of distribution auxiliaries.
            XElement batiment = PluginHost.Calcule("Titre_V/T5_Valtador_Computing_Chaudiere_Numerique_Distribution.xml").Descendants("Sortie_Batiment_C").Single();
            double pompe = 30.0 * 8760.0 / 1000.0 / (double)batiment.Element("O_Shon_RT");

            // The output rounds to 0.1 kWh/m2.
            Assert.InRange((double)batiment.Element("O_Cef_aux_distribution_annuel"), pompe - 0.051, pompe + 0.051);
        }
    }
}
