/*
 * Serialises one generator record into a flat Sortie_Generateur element whose child names equal
 * the record's property names. After the fallback name and the shared base properties, it writes
 * IsChaudiereGaz as is, then three sets of twelve Nbhcharge values with the _ch, _fr and _ECS
 * suffixes. Q_fou_3_postes, IsReliePrechauffageCW and NbReports_ECS come last.
 * Service_Sortie_Generation, Service_Sortie_PCAD and Service_Sortie_Production_Stockage all call
 * it, so any change here alters generator output under all three.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Generateur : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Generateur sortie_Generateur)
        {
            XElement xml_Sortie_Generateur = new XElement("Sortie_Generateur");

            // A null or empty Name becomes "Generateur_" plus Index, so Index 0 gives
            // "Generateur_0".
            if (string.IsNullOrEmpty(sortie_Generateur.Name))
            {
                // The name is filled in before the record is passed to the base overload, so that
                // call already sees a non-empty Name.
                sortie_Generateur.Name = "Generateur_" + sortie_Generateur.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Generateur = CreeXMLElementAPartirDe(xml_Sortie_Generateur, sortie_Generateur);

            // Ajouter les propriétés spécifiques
            xml_Sortie_Generateur.Add(new XElement("IsChaudiereGaz", sortie_Generateur.IsChaudiereGaz));

            // Each value is rounded to one decimal with Math.Round, which sends exact midpoints to
            // the even digit: 0.25 becomes 0.2 and 2.46 becomes 2.5. Document order follows the
            // order of these Add calls, so the bins come out in exactly this sequence.
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_ch", Math.Round(sortie_Generateur.Nbhcharge_0_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_10_ch", Math.Round(sortie_Generateur.Nbhcharge_0_10_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_10_20_ch", Math.Round(sortie_Generateur.Nbhcharge_10_20_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_20_30_ch", Math.Round(sortie_Generateur.Nbhcharge_20_30_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_30_40_ch", Math.Round(sortie_Generateur.Nbhcharge_30_40_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_40_50_ch", Math.Round(sortie_Generateur.Nbhcharge_40_50_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_50_60_ch", Math.Round(sortie_Generateur.Nbhcharge_50_60_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_60_70_ch", Math.Round(sortie_Generateur.Nbhcharge_60_70_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_70_80_ch", Math.Round(sortie_Generateur.Nbhcharge_70_80_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_80_90_ch", Math.Round(sortie_Generateur.Nbhcharge_80_90_ch, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_90_100_ch", Math.Round(sortie_Generateur.Nbhcharge_90_100_ch, 1)));
            // HF closes the set of twelve. The _fr and _ECS sets below repeat the same twelve
            // suffixes in the same order.
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_HF_ch", Math.Round(sortie_Generateur.Nbhcharge_HF_ch, 1)));

            // These values use the same one-decimal rounding as the _ch set.
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_fr", Math.Round(sortie_Generateur.Nbhcharge_0_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_10_fr", Math.Round(sortie_Generateur.Nbhcharge_0_10_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_10_20_fr", Math.Round(sortie_Generateur.Nbhcharge_10_20_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_20_30_fr", Math.Round(sortie_Generateur.Nbhcharge_20_30_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_30_40_fr", Math.Round(sortie_Generateur.Nbhcharge_30_40_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_40_50_fr", Math.Round(sortie_Generateur.Nbhcharge_40_50_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_50_60_fr", Math.Round(sortie_Generateur.Nbhcharge_50_60_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_60_70_fr", Math.Round(sortie_Generateur.Nbhcharge_60_70_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_70_80_fr", Math.Round(sortie_Generateur.Nbhcharge_70_80_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_80_90_fr", Math.Round(sortie_Generateur.Nbhcharge_80_90_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_90_100_fr", Math.Round(sortie_Generateur.Nbhcharge_90_100_fr, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_HF_fr", Math.Round(sortie_Generateur.Nbhcharge_HF_fr, 1)));

            // These values use the same rounding and the same bin sequence again.
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_ECS", Math.Round(sortie_Generateur.Nbhcharge_0_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_0_10_ECS", Math.Round(sortie_Generateur.Nbhcharge_0_10_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_10_20_ECS", Math.Round(sortie_Generateur.Nbhcharge_10_20_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_20_30_ECS", Math.Round(sortie_Generateur.Nbhcharge_20_30_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_30_40_ECS", Math.Round(sortie_Generateur.Nbhcharge_30_40_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_40_50_ECS", Math.Round(sortie_Generateur.Nbhcharge_40_50_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_50_60_ECS", Math.Round(sortie_Generateur.Nbhcharge_50_60_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_60_70_ECS", Math.Round(sortie_Generateur.Nbhcharge_60_70_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_70_80_ECS", Math.Round(sortie_Generateur.Nbhcharge_70_80_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_80_90_ECS", Math.Round(sortie_Generateur.Nbhcharge_80_90_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_90_100_ECS", Math.Round(sortie_Generateur.Nbhcharge_90_100_ECS, 1)));
            xml_Sortie_Generateur.Add(new XElement("Nbhcharge_HF_ECS", Math.Round(sortie_Generateur.Nbhcharge_HF_ECS, 1)));

            // Q_fou_3_postes is also rounded to one decimal.
            xml_Sortie_Generateur.Add(new XElement("Q_fou_3_postes", Math.Round(sortie_Generateur.Q_fou_3_postes, 1)));
            // The flag is written as 1 for true and 0 for false rather than as the text form of a
            // bool, like the O_Idsousdim flags in Service_Sortie_Generation.
            xml_Sortie_Generateur.Add(new XElement("IsReliePrechauffageCW", sortie_Generateur.IsReliePrechauffageCW ? 1 : 0));

            // NbReports_ECS is written without rounding, in whatever text form its type gives.
            xml_Sortie_Generateur.Add(new XElement("NbReports_ECS", sortie_Generateur.NbReports_ECS));

            return xml_Sortie_Generateur;
        }
    }
}
