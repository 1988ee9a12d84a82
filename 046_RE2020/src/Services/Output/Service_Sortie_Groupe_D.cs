/*
 * Serialises one D-kind group record into a Sortie_Groupe_D element with flat children only. After
 * the fallback name and the shared base properties come the three surfaces, then the O_PPDMoyen,
 * O_NbDegresHeures and O_Nb_h_inconf values. Their _ThDB and _ThDC variants follow, and the group
 * type closes the element as an integer. Service_Sortie_Zone_D calls it once per group.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Groupe_D : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_D sortie_Groupe_D)
        {
            XElement xml_Sortie_Groupe_D = new XElement("Sortie_Groupe_D");

            // The Groupe_ prefix is the same as in Service_Sortie_Groupe_E, so Index 1 gives
            // "Groupe_1" in either kind.
            if (string.IsNullOrEmpty(sortie_Groupe_D.Name))
            {
                sortie_Groupe_D.Name = "Groupe_" + sortie_Groupe_D.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Groupe_D = CreeXMLElementAPartirDe(xml_Sortie_Groupe_D, sortie_Groupe_D);

            // Ajouter les propriétés spécifiques
            xml_Sortie_Groupe_D.Add(new XElement("O_SREF", Math.Round(sortie_Groupe_D.O_SREF, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_D.O_SHAB, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_SU", Math.Round(sortie_Groupe_D.O_SU, 1)));
            // O_PPDMoyen is multiplied by 100 before rounding to one decimal, so 0.1234 is written
            // as 12.3. The _ThDB and _ThDC variants are scaled the same way, unlike every other
            // rounded value here.
            xml_Sortie_Groupe_D.Add(new XElement("O_PPDMoyen", Math.Round(sortie_Groupe_D.O_PPDMoyen * 100, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_NbDegresHeures", Math.Round(sortie_Groupe_D.O_NbDegresHeures, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_NbDegresHeures_max", Math.Round(sortie_Groupe_D.O_NbDegresHeures_max, 1)));
            // O_DebutConfAdapt, O_FinConfAdapt and the O_Nb_h_inconf counts are written without
            // any rounding.
            xml_Sortie_Groupe_D.Add(new XElement("O_DebutConfAdapt", sortie_Groupe_D.O_DebutConfAdapt));
            xml_Sortie_Groupe_D.Add(new XElement("O_FinConfAdapt", sortie_Groupe_D.O_FinConfAdapt));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf", sortie_Groupe_D.O_Nb_h_inconf));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_1", sortie_Groupe_D.O_Nb_h_inconf_1));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_2", sortie_Groupe_D.O_Nb_h_inconf_2));

            // The ThDB block repeats the base block's pattern: degree-hours rounded, PPD scaled by
            // 100 then rounded, and the three counts raw.
            xml_Sortie_Groupe_D.Add(new XElement("O_NbDegresHeures_ThDB", Math.Round(sortie_Groupe_D.O_NbDegresHeures_ThDB, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_PPDMoyen_ThDB", Math.Round(sortie_Groupe_D.O_PPDMoyen_ThDB * 100, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_ThDB", sortie_Groupe_D.O_Nb_h_inconf_ThDB));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_1_ThDB", sortie_Groupe_D.O_Nb_h_inconf_1_ThDB));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_2_ThDB", sortie_Groupe_D.O_Nb_h_inconf_2_ThDB));

            xml_Sortie_Groupe_D.Add(new XElement("O_NbDegresHeures_ThDC", Math.Round(sortie_Groupe_D.O_NbDegresHeures_ThDC, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_PPDMoyen_ThDC", Math.Round(sortie_Groupe_D.O_PPDMoyen_ThDC * 100, 1)));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_ThDC", sortie_Groupe_D.O_Nb_h_inconf_ThDC));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_1_ThDC", sortie_Groupe_D.O_Nb_h_inconf_1_ThDC));
            xml_Sortie_Groupe_D.Add(new XElement("O_Nb_h_inconf_2_ThDC", sortie_Groupe_D.O_Nb_h_inconf_2_ThDC));

            // The cast writes the group type as a number, not as the text form of its own type.
            xml_Sortie_Groupe_D.Add(new XElement("O_Type_Groupe", (int)sortie_Groupe_D.O_Type_Groupe));

            return xml_Sortie_Groupe_D;
        }
    }
}
