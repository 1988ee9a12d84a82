/*
 * Builds the Sortie_Sensibilite_Batiment element for one building's sensitivity results and is
 * called once per entry by the project output service. It names unnamed entries after their Index
 * and lets the base class add its part. It then appends a long, fixed list of numeric fields, each
 * rounded to one decimal. Last comes a zone collection whose entries are built by
 * Service_Sortie_Sensibilite_Zone, which in turn builds the group entries. The XML output follows
 * the fixed order of the numeric fields.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    /// <summary>
    /// Service Sortie_Sensibilite_Batiment sur le Side Engine
    /// </summary>
    internal class Service_Sortie_Sensibilite_Batiment : Service_Sortie_Base
    {
        /// <summary>
        /// Crée un élément <Sortie_Sensibilite_Batiment> représentant une Sortie_Sensibilite_Batiment à partir  d'une <see cref="RT_Data_Sortie_Sensibilite_Batiment"/>(Data_XML)
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Batiment sortie_Sensibilite_Batiment)
        {
            // A fresh element is created on every call, so nothing is shared between buildings.
            XElement result = new XElement("Sortie_Sensibilite_Batiment");

            // string.IsNullOrEmpty treats null and "" alike, but a name made only of spaces is
            // kept as it is.
            if (string.IsNullOrEmpty(sortie_Sensibilite_Batiment.Name))
            {
                // Example: an entry with Index 3 and an empty Name is renamed "Batiment_3" before
                // the base-class call, so default names stay distinct only as long as the indexes
                // do.
                sortie_Sensibilite_Batiment.Name = "Batiment_" + sortie_Sensibilite_Batiment.Index.ToString();
            }

            //Ajoute ses attributs
            result = CreeXMLElementAPartirDe(result, sortie_Sensibilite_Batiment);

            //Ajoute ses champs spécifiques
            result.Add(new XElement("Permea_MI_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_MI_Bbio, 1)));
            // This field and every other one is rounded with Math.Round(value, 1), which rounds
            // half to even: 2.25 becomes 2.2 and 2.75 becomes 2.8, so a midpoint does not always
            // round up.
            result.Add(new XElement("Permea_MI_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_MI_Cep, 1)));
            // Rounding produces new values for the XML only; the properties of the input object
            // keep their full precision.
            result.Add(new XElement("Permea_LC_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_LC_Bbio, 1)));
            result.Add(new XElement("Permea_LC_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_LC_Cep, 1)));
            result.Add(new XElement("Permea_Tertiaire_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_Tertiaire_Bbio, 1)));
            result.Add(new XElement("Permea_Tertiaire_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_Tertiaire_Cep, 1)));
            result.Add(new XElement("Apport_Sw_Sp_Aug_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Bbio, 1)));
            result.Add(new XElement("Apport_Sw_Sp_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Cep, 1)));
            result.Add(new XElement("Apport_Sw_Sp_Dim_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Bbio, 1)));
            result.Add(new XElement("Apport_Sw_Sp_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Cep, 1)));
            result.Add(new XElement("Apport_Sw_Ap_Aug_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Bbio, 1)));
            result.Add(new XElement("Apport_Sw_Ap_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Cep, 1)));
            result.Add(new XElement("Apport_Sw_Ap_Dim_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Bbio, 1)));
            result.Add(new XElement("Apport_Sw_Ap_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Cep, 1)));
            result.Add(new XElement("Facteur_Tt_Lum_Bbio", Math.Round(sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Bbio, 1)));
            result.Add(new XElement("Facteur_Tt_Lum_Cep", Math.Round(sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Cep, 1)));
            result.Add(new XElement("Valeurs_U_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeurs_U_Bbio, 1)));
            result.Add(new XElement("Valeurs_U_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeurs_U_Cep, 1)));
            result.Add(new XElement("Valeur_Usp_Uap_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Bbio, 1)));
            result.Add(new XElement("Valeur_Usp_Uap_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Cep, 1)));
            result.Add(new XElement("Valeurs_Ponts_Th_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Bbio, 1)));
            result.Add(new XElement("Valeurs_Ponts_Th_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Cep, 1)));
            result.Add(new XElement("Inertie_Tres_Legere_Bbio", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Bbio, 1)));
            result.Add(new XElement("Inertie_Tres_Legere_Cep", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Cep, 1)));
            result.Add(new XElement("Inertie_Tres_Lourde_Bbio", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Bbio, 1)));
            result.Add(new XElement("Inertie_Tres_Lourde_Cep", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Cep, 1)));
            // From here on the list holds only _Cep fields; the paired _Bbio and _Cep values above
            // end with the inertia entries.
            result.Add(new XElement("Ventilation_Classe_B_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Classe_B_Cep, 1)));
            result.Add(new XElement("Ventilation_Amelio_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Amelio_Cep, 1)));
            result.Add(new XElement("Ventilation_Pena_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Pena_Cep, 1)));

            // This block also carries only _Cep values. The blank lines only group the fields in
            // the source and leave no trace in the XML.
            result.Add(new XElement("Classe_Varia_Spa_Chaud_Cep", Math.Round(sortie_Sensibilite_Batiment.Classe_Varia_Spa_Chaud_Cep, 1)));
            result.Add(new XElement("Reseau_Distrib_Chauff_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_Distrib_Chauff_Cep, 1)));
            result.Add(new XElement("Classe_Varia_Spa_Froid_Cep", Math.Round(sortie_Sensibilite_Batiment.Classe_Varia_Spa_Froid_Cep, 1)));
            result.Add(new XElement("Reseau_Distrib_Froid_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_Distrib_Froid_Cep, 1)));
            result.Add(new XElement("Eclairage_Locaux_Cep", Math.Round(sortie_Sensibilite_Batiment.Eclairage_Locaux_Cep, 1)));
            result.Add(new XElement("ECS_Perte_UAs_Cep", Math.Round(sortie_Sensibilite_Batiment.ECS_Perte_UAs_Cep, 1)));
            result.Add(new XElement("Reseau_ECS_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_ECS_Cep, 1)));
            result.Add(new XElement("Surf_Capteur_Sol_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Aug_Cep, 1)));
            result.Add(new XElement("Surf_Capteur_Sol_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Dim_Cep, 1)));
            result.Add(new XElement("Scenario_Pessimiste_Cep", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep, 1)));
            result.Add(new XElement("Scenario_Optimiste_Cep", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep, 1)));

            // These six fields keep the names of their properties unchanged, each ending in _Ch,
            // _Fr or _Ecl, and they are the last numeric children before the zone collection.
            result.Add(new XElement("Ss_Apports_Sol_Bbio_Ch", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ch, 1)));
            result.Add(new XElement("Ss_Apports_Sol_Bbio_Fr", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Fr, 1)));
            result.Add(new XElement("Ss_Apports_Sol_Bbio_Ecl", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ecl, 1)));
            result.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Ch", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ch, 1)));
            result.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Fr", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Fr, 1)));
            result.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Ecl", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ecl, 1)));


            // Traitement des zones
            //--------------------------------------
            XElement liste_Sortie_Sensibilite_Zone = new XElement("Sortie_Sensibilite_Zone_Collection");
            // Each zone entry becomes one Sortie_Sensibilite_Zone element, and the zone service
            // nests that zone's own group collection inside it, giving building, then zone, then
            // group.
            foreach (RT_Data_Sortie_Sensibilite_Zone sortie_Sensibilite_Groupe in sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
            {
                liste_Sortie_Sensibilite_Zone.Add(new Service_Sortie_Sensibilite_Zone().CreeXMLElementAPartirDe(sortie_Sensibilite_Groupe));
            }
            // The wrapper is appended even when the building has no zones, so consumers always
            // find a Sortie_Sensibilite_Zone_Collection child, possibly an empty one.
            result.Add(liste_Sortie_Sensibilite_Zone);

            // The zone collection is the final child, placed after all the rounded numeric fields.
            return result;
        }
    }
}
