/*
 * Serializes one generator result into a flat Sortie_Generateur element with no nested
 * collections. After an empty name is replaced by "Generateur_" plus the index and the base
 * overload runs, it appends three series of twelve Nbhcharge values, with the _ch, _fr and _ECS
 * suffixes in that order, and then Q_fou_3_postes. Every number is rounded to one decimal. Each
 * series uses the same band order: 0, then ten bands of width 10 from 0_10 to 90_100, then HF.
 */
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Gen
{
    /// <summary>
    /// Serializer d'une structure Sortie_Générateur
    /// </summary>
    class Service_Sortie_Generateur : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Générateur
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Generateur sortie_Generateur)
        {
            // Création de l'élément XML créé à partir de la Sortie_Generateur

            XElement sortieGeneratur = new XElement("Sortie_Generateur");

            // Noms des éléments
            if (string.IsNullOrEmpty(sortie_Generateur.Name))
                sortie_Generateur.Name = "Generateur_" + sortie_Generateur.Index.ToString();

            // The name default must come before this call so the overload receives, for example,
            // "Generateur_0" for Index 0. The element it returns is the one all children are added
            // to.
            sortieGeneratur = this.CreeXMLElementAPartirDe(sortieGeneratur, sortie_Generateur);
            // Math.Round(x, 1) on a double rounds midpoints to even, so 4.25 becomes 4.2 while
            // 4.26 becomes 4.3.
            sortieGeneratur.Add(new XElement("Nbhcharge_0_ch", System.Math.Round(sortie_Generateur.Nbhcharge_0_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_0_10_ch", System.Math.Round(sortie_Generateur.Nbhcharge_0_10_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_10_20_ch", System.Math.Round(sortie_Generateur.Nbhcharge_10_20_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_20_30_ch", System.Math.Round(sortie_Generateur.Nbhcharge_20_30_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_30_40_ch", System.Math.Round(sortie_Generateur.Nbhcharge_30_40_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_40_50_ch", System.Math.Round(sortie_Generateur.Nbhcharge_40_50_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_50_60_ch", System.Math.Round(sortie_Generateur.Nbhcharge_50_60_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_60_70_ch", System.Math.Round(sortie_Generateur.Nbhcharge_60_70_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_70_80_ch", System.Math.Round(sortie_Generateur.Nbhcharge_70_80_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_80_90_ch", System.Math.Round(sortie_Generateur.Nbhcharge_80_90_ch, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_90_100_ch", System.Math.Round(sortie_Generateur.Nbhcharge_90_100_ch, 1)));
            // HF closes the _ch series as its twelfth element, after the 90_100 band.
            sortieGeneratur.Add(new XElement("Nbhcharge_HF_ch", System.Math.Round(sortie_Generateur.Nbhcharge_HF_ch, 1)));

            // The _fr series repeats the _ch band names and order with the _fr suffix, so a change
            // to one band has to be made in all three series to keep them parallel.
            sortieGeneratur.Add(new XElement("Nbhcharge_0_fr", System.Math.Round(sortie_Generateur.Nbhcharge_0_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_0_10_fr", System.Math.Round(sortie_Generateur.Nbhcharge_0_10_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_10_20_fr", System.Math.Round(sortie_Generateur.Nbhcharge_10_20_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_20_30_fr", System.Math.Round(sortie_Generateur.Nbhcharge_20_30_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_30_40_fr", System.Math.Round(sortie_Generateur.Nbhcharge_30_40_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_40_50_fr", System.Math.Round(sortie_Generateur.Nbhcharge_40_50_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_50_60_fr", System.Math.Round(sortie_Generateur.Nbhcharge_50_60_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_60_70_fr", System.Math.Round(sortie_Generateur.Nbhcharge_60_70_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_70_80_fr", System.Math.Round(sortie_Generateur.Nbhcharge_70_80_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_80_90_fr", System.Math.Round(sortie_Generateur.Nbhcharge_80_90_fr, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_90_100_fr", System.Math.Round(sortie_Generateur.Nbhcharge_90_100_fr, 1)));
            // Adding or removing a band here without doing the same in the other two series would
            // make the three series differ in length.
            sortieGeneratur.Add(new XElement("Nbhcharge_HF_fr", System.Math.Round(sortie_Generateur.Nbhcharge_HF_fr, 1)));

            // The _ECS series is the last of the three and uses the same twelve bands.
            sortieGeneratur.Add(new XElement("Nbhcharge_0_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_0_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_0_10_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_0_10_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_10_20_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_10_20_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_20_30_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_20_30_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_30_40_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_30_40_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_40_50_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_40_50_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_50_60_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_50_60_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_60_70_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_60_70_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_70_80_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_70_80_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_80_90_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_80_90_ECS, 1)));
            sortieGeneratur.Add(new XElement("Nbhcharge_90_100_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_90_100_ECS, 1)));
            // With HF_ECS the series block ends, so 36 Nbhcharge children come before
            // Q_fou_3_postes.
            sortieGeneratur.Add(new XElement("Nbhcharge_HF_ECS", System.Math.Round(sortie_Generateur.Nbhcharge_HF_ECS, 1)));

            // Q_fou_3_postes is the only value outside the series and is the last child. It is
            // also rounded to one decimal, so 1234.56 gives 1234.6.
            sortieGeneratur.Add(new XElement("Q_fou_3_postes", System.Math.Round(sortie_Generateur.Q_fou_3_postes, 1)));

            // The element is returned without being attached anywhere; the callers shown add it to
            // their own Sortie_Generateur_Collection.
            return sortieGeneratur;
        }
    }
}
