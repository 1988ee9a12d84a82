/*
 * Builds one Sortie_Sensibilite_Groupe element for a group's sensitivity results and is called
 * once per group by the zone output service. It defaults an empty name from Index, lets the base
 * class add its part, then appends eight rounded values in a fixed order.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    /// <summary>
    /// Service Sortie_Sensibilite_Groupe sur le Side Engine
    /// </summary>
    internal class Service_Sortie_Sensibilite_Groupe : Service_Sortie_Base
    {
        /// <summary>
        /// Crée un élément <Sortie_Sensibilite_Groupe> représentant une Sortie_Sensibilite_Groupe à partir  d'une <see cref="RT_Data_Sortie_Sensibilite_Groupe"/> (Data_XML)
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Groupe sortie_Sensibilite_Groupe)
        {
            XElement result = new XElement("Sortie_Sensibilite_Groupe");

            if (string.IsNullOrEmpty(sortie_Sensibilite_Groupe.Name))
            {
                // Example: Index 0 with no Name gives "Groupe_0".
                sortie_Sensibilite_Groupe.Name = "Groupe_" + sortie_Sensibilite_Groupe.Index.ToString();
            }

            //Ajoute ses attributs
            result= CreeXMLElementAPartirDe(result, sortie_Sensibilite_Groupe);

            //Ajoute ses champs spécifiques
            result.Add(new XElement("Sw_Baies_Aug_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Sw_Baies_Aug_DH, 1)));
            // Element names differ from property names: each property ending in _DH is written
            // under a name ending in _NbDegresHeures, so searching the output for the property
            // name will not find it. Each value is rounded to one decimal, half to even.
            result.Add(new XElement("Sw_Baies_Dim_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Sw_Baies_Dim_DH, 1)));
            result.Add(new XElement("Transm_Lum_Global_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Transm_Lum_Global_DH, 1)));
            result.Add(new XElement("Valeurs_U_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Valeurs_U_DH, 1)));
            result.Add(new XElement("Valeurs_Usp_Uap_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Valeurs_Usp_Uap_DH, 1)));
            result.Add(new XElement("Inertie_Tres_Legere_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Inertie_Tres_Legere_DH, 1)));
            result.Add(new XElement("Inertie_Tres_Lourde_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Inertie_Tres_Lourde_DH, 1)));
            result.Add(new XElement("Puiss_Eclair_Locaux_NbDegresHeures", Math.Round(sortie_Sensibilite_Groupe.Puiss_Eclair_Locaux_DH, 1)));
            // No child collection follows, so a group is a leaf of the sensitivity tree.
            return result;
        }
    }
}
