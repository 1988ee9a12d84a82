/*
 * Serialises one group's sensitivity results into a "Sortie_Sensibilite_Groupe" element. An empty
 * name becomes "Groupe_<Index>", the base-class overload fills the element, and then eight _Tic
 * values follow, each rounded to one decimal. Service_Sortie_Sensibilite_Zone calls this once per
 * group of a zone.
 */
using RT2012.Sortie.RT_Data_Sensibilite;
using System;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Sensibilite
{
    class Service_Sortie_Sensibilite_Groupe : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Groupe sortie_Sensibilite_Groupe)
        {
            XElement xml_Elemnet_Principal = new XElement("Sortie_Sensibilite_Groupe");

            // The default is written onto the record, so a group with Index 0 is left named
            // "Groupe_0" after serialisation.
            if (String.IsNullOrEmpty(sortie_Sensibilite_Groupe.Name))
            {
                sortie_Sensibilite_Groupe.Name = "Groupe_" + sortie_Sensibilite_Groupe.Index.ToString();
            }

            xml_Elemnet_Principal = CreeXMLElementAPartirDe(xml_Elemnet_Principal, sortie_Sensibilite_Groupe);

            // Sw_Baies has an Aug entry and then a Dim entry; unlike the building level, there are
            // no _Bbio or _Cep variants here, only _Tic.
            xml_Elemnet_Principal.Add(new XElement("Sw_Baies_Aug_Tic", Math.Round(sortie_Sensibilite_Groupe.Sw_Baies_Aug_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Sw_Baies_Dim_Tic", Math.Round(sortie_Sensibilite_Groupe.Sw_Baies_Dim_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Transm_Lum_Global_Tic", Math.Round(sortie_Sensibilite_Groupe.Transm_Lum_Global_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_U_Tic", Math.Round(sortie_Sensibilite_Groupe.Valeurs_U_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_Usp_Uap_Tic", Math.Round(sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Legere_Tic", Math.Round(sortie_Sensibilite_Groupe.Inertie_Tres_Legere_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Lourde_Tic", Math.Round(sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_Tic, 1)));
            xml_Elemnet_Principal.Add(new XElement("Puiss_Eclair_Locaux_Tic", Math.Round(sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_Tic, 1)));

            return xml_Elemnet_Principal;
        }
    }
}
