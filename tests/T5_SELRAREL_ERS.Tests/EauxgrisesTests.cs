using System;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using RT2012.Plugins.Tests;
using Xunit;

namespace T5_SELRAREL_ERS.Tests
{
    public class EauxgrisesTests
    {
        const BindingFlags Interne = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        static object Cree(Type type)
        {
            return Activator.CreateInstance(type, true);
        }

        static void Ecrit(object objet, string nom, object valeur)
        {
            objet.GetType().GetProperty(nom, Interne).SetValue(objet, valeur, null);
        }

        static object Champ(object objet, string nom)
        {
            return objet.GetType().GetField(nom, Interne).GetValue(objet);
        }

        [Fact]
        public void Hourly_draw_follows_the_weekly_volume_the_profiles_and_the_thermostatic_mixers()
        {
            // One continuous-service restaurant group (usage 16) with one emitter of 10 units whose
            // taps all have thermostatic mixers (5 % saved).
            Eauxgrises ecs = (Eauxgrises)Cree(typeof(Eauxgrises));
            groupe groupe = (groupe)Cree(typeof(groupe));
            Ecrit(groupe, "Usage", Eauxgrises.E_Usage_zone.Restauration_continue);
            Ecrit(groupe, "SURT", 200.0);
            emetteur_ECS emetteur = new emetteur_ECS { Rat_em_e = 1, nu_gr_em_e = 10, part_em_e_mitigeur_thermo = 1 };
            ((System.Collections.IList)groupe.GetType().GetProperty("Emetteur_ECS_Collection", Interne).GetValue(groupe, null)).Add(emetteur);
            ecs.Groupe_Collection.Add(groupe);

            // Wednesday (3), 9 h, first week of January.
            double volume = (double)typeof(Eauxgrises).GetMethod("calcul_ECS", Interne).Invoke(ecs, new object[] { 9, 3, 1, 1 });

            double[,,] ah = (double[,,])Champ(ecs, "ah");
            double[,,] f_cor_sem = (double[,,])Champ(ecs, "f_cor_sem");
            double attendu = 189 * 10 * 0.95 * ah[16, 3, 10] * f_cor_sem[16, 1, 1];
            Assert.True(attendu > 0);
            Assert.Equal(attendu, volume, 9);
        }

        [Fact]
        public void A_house_draws_the_weekly_volume_derived_from_its_living_area()
        {
            // One house (usage 1) of 120 m² living area, one dwelling: 120 m² per dwelling gives
            // 0.025 × 120 = 3, so 1.75 + 0.3 × 1.25 = 2.125 units, and min(500, 40 × 120 / 2.125) = 500.
            Eauxgrises ecs = (Eauxgrises)Cree(typeof(Eauxgrises));
            groupe groupe = (groupe)Cree(typeof(groupe));
            Ecrit(groupe, "Usage", Eauxgrises.E_Usage_zone.Maison_individuelle);
            Ecrit(groupe, "SHAB", 120.0);
            emetteur_ECS emetteur = new emetteur_ECS { Rat_em_e = 1, nb_lgt_gr_em_e = 1 };
            ((System.Collections.IList)groupe.GetType().GetProperty("Emetteur_ECS_Collection", Interne).GetValue(groupe, null)).Add(emetteur);
            ecs.Groupe_Collection.Add(groupe);

            // Wednesday (3), 7 h, first week of January.
            double volume = (double)typeof(Eauxgrises).GetMethod("calcul_ECS", Interne).Invoke(ecs, new object[] { 7, 3, 1, 1 });

            double[,,] ah = (double[,,])Champ(ecs, "ah");
            double[,,] f_cor_sem = (double[,,])Champ(ecs, "f_cor_sem");
            double attendu = 500 * 2.125 * ah[1, 3, 8] * f_cor_sem[1, 1, 1];
            Assert.True(attendu > 0);
            Assert.Equal(attendu, volume, 9);
        }

        [Fact]
        public void RunRT2012_reversible_heat_pump_of_the_example_draws_on_the_ERS_grey_water_tank()
        {
            XDocument sortie = PluginHost.Calcule("Titre_V/T5_SELRAREL_ERS.xml");

            // The ERS tank (grey water at 33 °C, its 200 l buffer) feeds the water-loop heat pump:
            // it meets most of the heating need for less electricity than that need.
            Assert.True(PluginHost.Chaleur(sortie, "Pompe à chaleur réversible sur boucle d'eau") > PluginHost.Batiment(sortie, "O_B_Ch_annuel") / 2);
            Assert.True(PluginHost.BatimentParM2(sortie, "O_Cef_ch_annuel") < PluginHost.BatimentParM2(sortie, "O_B_Ch_annuel"));
        }
    }
}
