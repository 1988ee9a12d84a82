/*
 * Exercises non-public conversions of the RT2012 pre-processing service and a typology, created
 * and called through reflection. A mechanical ventilation system must take its vent type from the
 * vents linked to it. The constant-volume and variable-volume air handler data must carry
 * different names. A declared inverter power must win over the panel-based default. A sanitary
 * room of a three-shift plant must get lighting factor 0.7. The vent helper gives each vent its
 * system number as both Index and link, and leaves its arrays sized but at zero.
 */
using System;
using System.Reflection;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RT2012.Entree.Bat;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using Xunit;

namespace RT2012.Tests
{
    public class Prepro_RT_ServiceTests
    {
        // A natural vent through a duct, linked to the mechanical system aId_Systeme.
        private static RT_Data_Ventilation_Naturelle_Hybride Vent(int aId_Systeme, E_Type_Ventilation_NatHyb aType)
        {
            return new RT_Data_Ventilation_Naturelle_Hybride
            {
                Index = aId_Systeme,
                Id_Systeme_Mecanique = aId_Systeme,
                id_type_vent = aType,
                dP_bea = new double[6],
                Qv_bea = new double[6],
                v_cond = new double[8],
                C_extr = new double[8],
            };
        }

        [Fact]
        public void A_mechanical_system_takes_the_type_of_its_own_vents_not_of_another_systems_vents()
        {
            // One house group: an assisted vent on system 1 and a plain natural vent on system 2.
            var lGroupe = new RT_Data_Groupe();
            // System 1's hybrid vent comes first, so the result shows whether system 2's vent was
            // picked by its link or by its position.
            lGroupe.Ventilation_Naturelle_Hybride_Collection.Add(Vent(1, E_Type_Ventilation_NatHyb.Ventilation_Hybride));
            lGroupe.Ventilation_Naturelle_Hybride_Collection.Add(Vent(2, E_Type_Ventilation_NatHyb.Ventilation_Naturelle));
            var lZone = new RT_Data_Zone();
            lZone.Groupe_Collection.Add(lGroupe);
            // Only system 2 is converted; its one-element arrays, its zeroed matrix and its
            // default schedule origin are all that is filled in.
            var lSysteme2 = new RT_Data_Ventilation_Mecanique
            {
                Index = 2,
                V_vent_reg = new double[] { 0 },
                Theta_ext_reg = new double[] { 0 },
                Pvent = new double[1, 1],
                Origine_Horaire = E_Origine_Horaires_Ven_Hyb.Donnees_Par_Defaut,
            };

            Assembly lRT2012 = typeof(RT_Data_Projet).Assembly;
            Type lType = lRT2012.GetType("RT2012.Prepro_RT.Prepro_RT_Service", true);
            object lService = Activator.CreateInstance(lType, true);
            object lMaison = Activator.CreateInstance(lRT2012.GetType("RT2012.Typologie.Typologie_Maison_Individuelle", true), true);
            MethodInfo lConvert = lType.GetMethod("Convert_Data_Ventilation_Naturelle_Hybride", BindingFlags.Instance | BindingFlags.NonPublic);
            object lRes = lConvert.Invoke(lService, new object[] { lSysteme2, lZone, lMaison, 2.5 });

            // A hybrid result would mean that system 1's vent decided the type of system 2.
            Assert.Equal(E_Type_Ventilation_NatHyb.Ventilation_Naturelle, lRes.GetType().GetProperty("id_type_vent").GetValue(lRes));
        }

        [Fact]
        public void A_variable_volume_air_handler_is_not_named_as_a_constant_volume_one()
        {
            // Only the Name of freshly built constant-volume and variable-volume objects is
            // compared, so identical default names fail the test.
            Assert.NotEqual(new COMETH_Data_Centrale_Double_Flux_DAC().Name, new COMETH_Data_Centrale_Double_Flux_DAV().Name);
        }

        [Fact]
        public void An_inverter_with_a_declared_power_keeps_that_power_instead_of_the_panel_default()
        {
            // 10 panels of 300 W would give the default 0.8 * 3000 = 2400 W.
            var lOnduleur = new RT2012.Entree.Pv.RT_Data_Onduleur_PV
            {
                Valeur_Declaree_Defaut_Pac_Onduleur = RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut.Valeur_Declaree,
                Pac_Onduleur = 5000,
            };
            // The panels are filled in so that a default of 2400 W could be computed; the declared
            // status must make the conversion keep 5000 instead.
            lOnduleur.Capteur_PV_Collection.Add(new RT2012.Entree.Pv.RT_Data_Capteur_PV { Nb_capteurs_PV = 10, Pc = 300 });

            Type lType = typeof(RT_Data_Projet).Assembly.GetType("RT2012.Prepro_RT.Prepro_RT_Service", true);
            object lService = Activator.CreateInstance(lType, true);
            MethodInfo lConvert = lType.GetMethod("Convert_Data_Onduleur_PV", BindingFlags.Instance | BindingFlags.NonPublic);
            // The conversion returns its result as object, so Pac_Onduleur is read by property
            // name and unboxed.
            object lRes = lConvert.Invoke(lService, new object[] { lOnduleur });

            Assert.Equal(5000.0, (double)lRes.GetType().GetProperty("Pac_Onduleur").GetValue(lRes));
        }

        [Fact]
        public void A_sanitary_room_of_a_three_shift_plant_takes_the_sanitary_lighting_factor_not_the_service_room_one()
        {
            var lLocal = new RT2012.Entree.Ecl.RT_Data_Eclairage
            {
                Locaux_Industrie_3_8 = RT2012.Entree.Ecl.E_Locaux_Industrie_3_8.Sanitaires_Vestaires,
                Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret,
            };

            // The three-shift plant typology is created through its non-public constructor, and
            // getC1 is called on it with the room.
            object lTypologie = Activator.CreateInstance(typeof(RT_Data_Projet).Assembly.GetType("RT2012.Typologie.Typologie_Industrie_3_8h_7j_7", true), true);
            object lC1 = lTypologie.GetType().GetMethod("getC1").Invoke(lTypologie, new object[] { lLocal });

            // getC1 returns the factor boxed, so it is unboxed to double before it is compared
            // with the sanitary value 0.7.
            Assert.Equal(0.7, (double)lC1);
        }
    }
}
