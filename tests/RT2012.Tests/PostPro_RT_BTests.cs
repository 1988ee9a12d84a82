/*
 * Checks that the zone permeability post-processing keeps an office group's entered value: 0.6
 * over 100 m² of permeable envelope gives a zone output of 60. The post-processor, the office
 * typology and the zone's typology property are non-public. The test therefore creates them
 * through reflection and fills the collections the calculation reads: one zone and one group, with
 * their outputs at index 1. It then invokes Calcul_Permeabilite_Zone directly.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.Serialization;
using COMETH;
using COMETH.Data.Sortie.Bat.Data_Zone;
using RT2012.Entree.Bat;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Sortie.RT_Data_Sortie_B;
using Xunit;

namespace RT2012.Tests
{
    public class PostPro_RT_BTests
    {
        [Fact]
        public void An_office_group_with_an_entered_permeability_keeps_its_own_value()
        {
            // One office group with an entered 0.6 over 100 m² of permeable envelope.
            Assembly lRT2012 = typeof(RT_Data_Projet).Assembly;
            // The office typology is created through its non-public constructor, and its Usage is
            // set to offices.
            object lBureaux = Activator.CreateInstance(lRT2012.GetType("RT2012.Typologie.Typologie_Immeuble_bureaux", true), true);
            lBureaux.GetType().GetProperty("Usage").SetValue(lBureaux, RT_Usage.Bureaux);
            var lGroupe = new RT_Data_Groupe { Index = 1 };
            lGroupe.Permeabilite = new RT_Data_Permeabilite { Valeur_Saisie_Defaut_Q4PaSurf = RT_Valeur_Saisie_Defaut.Valeur_Saisie, Q4PaSurf = 0.6 };
            var lZone = new RT_Data_Zone { Index = 1 };
            lZone.Groupe_Collection.Add(lGroupe);
            // The typology is attached to the zone through the zone's non-public property setter.
            typeof(RT_Data_Zone).GetProperty("Typologie", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(lZone, lBureaux);
            var lZone_B = new RT_Data_Sortie_Zone_B { Index = 1 };

            Type lType = lRT2012.GetType("RT2012.PostPro_RT.PostPro_RT_B", true);
            object lPostPro = Activator.CreateInstance(lType, true);
            BindingFlags lFlags = BindingFlags.Instance | BindingFlags.NonPublic;
            lType.GetField("m_RT_Data_Sortie_Zone_B_Collection", lFlags).SetValue(lPostPro, new List<RT_Data_Sortie_Zone_B> { lZone_B });
            // The zone simulation output array has a single slot for the single zone.
            lType.GetField("m_Data_Zone_Sortie_Collection", lFlags).SetValue(lPostPro, new COMETH_Data_Sortie_Zone[1]);
            lType.GetField("m_RT_Data_Sortie_Groupe_B_Collection", lFlags).SetValue(lPostPro, new List<RT_Data_Sortie_Groupe_B> { new RT_Data_Sortie_Groupe_B { Index = 1 } });
            // The group's simulation output is made without its hourly arrays, which need a running clock.
            var lSortie_Groupe = (COMETH_Data_Sortie_Groupe)FormatterServices.GetUninitializedObject(typeof(COMETH_Data_Sortie_Groupe));
            // O_AT_Perm is the group's permeable envelope area, 100 m², which weights the entered
            // value.
            lSortie_Groupe.O_AT_Perm = 100;
            lType.GetField("m_Data_Groupe_Sortie_Collection", lFlags).SetValue(lPostPro, new[] { lSortie_Groupe });
            lType.GetMethod("Calcul_Permeabilite_Zone", lFlags).Invoke(lPostPro, new object[] { lZone });

            // 60 is 0.6 × 100, the entered value times the group's permeable area, compared to 9
            // decimal places.
            Assert.Equal(60, lZone_B.Q4PaSurf, 9);
        }
    }
}
