/*
 * Checks that a reversible groundwater-to-water electric machine exposes, through its non-public
 * cooling-part property, a non-reversible generator whose cooling system is the
 * groundwater-to-water chiller.
 */
using System.Reflection;
using RT2012.Entree.Gen;
using RT2012.Extensions.Enums;
using Xunit;

namespace RT2012.Tests
{
    public class RT_Data_Generateur_Thermodynamique_Elec_AutreTests
    {
        [Fact]
        public void A_reversible_groundwater_to_water_machine_cools_as_a_groundwater_to_water_chiller()
        {
            var lGen = new RT_Data_Generateur_Thermodynamique_Elec_Autre();
            // Only Sys_Thermo is set, so the cooling system checked below can come only from this
            // choice.
            lGen.Sys_Thermo = E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_nappe_eau;

            var lFr = (RT_Data_Generateur_Thermodynamique_Elec_NonReversible)typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre)
                .GetProperty("Generateur_Thermo_Refroidissement", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(lGen);
            Assert.Equal(E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau, lFr.Sys_Thermo_Fr);
        }
    }
}
