/*
 * Serializes one zone result into a Sortie_Zone_D element. After naming, it appends the annual and
 * monthly Cep_PH values, then the annual and monthly Cep_BA values, then a
 * Sortie_Groupe_D_Collection in which each group is serialized by Service_Sortie_Groupe_D.
 * Children appear in exactly that order because each Add appends.
 */
using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_D;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;
using RT2012.Sortie.RT_Data_Sortie_Periodique;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_D
{
    /// <summary>
    /// Serializer d'une structure Sortie_Zone_D
    /// </summary>
    class Service_Sortie_Zone_D : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Zone_D
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_D sortie_Zone_D)
        {
            // Création de l'élément XML créé à partir de la Sortie_Zone_D

            XElement sortieZoneD = new XElement("Sortie_Zone_D");

            // 1.Noms des éléments
            if (String.IsNullOrEmpty(sortie_Zone_D.Name))
                sortie_Zone_D.Name = "Zone_" + sortie_Zone_D.Index.ToString();

            // Empty names have already become "Zone_" plus the index, so the base overload sees
            // that default.
            sortieZoneD = this.CreeXMLElementAPartirDe(sortieZoneD, sortie_Zone_D);

            // Cep ph
            sortieZoneD.Add(new XElement("O_Cep_PH_annuel", Math.Round(sortie_Zone_D.O_Cep_PH_annuel, 2)));

            // Mois Cep pH
            XElement oCepPhMois = new XElement("O_Cep_PH_mois");

            // This single instance serves both the Cep_PH and the Cep_BA monthly loops.
            Service_Sortie_Mensuelle service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();

            foreach (RT_Data_Sortie_Mensuelle elem in sortie_Zone_D.O_Cep_PH_mois)
                oCepPhMois.Add(service_Sortie_Mensuelle.CreeXMLElementAPartirDe(elem));

            // Attaching the monthly Cep_PH wrapper here places it after O_Cep_PH_annuel and before
            // the Cep_BA values in the output. The annual values are rounded to two decimals, so
            // 3.456 is written as 3.46.
            sortieZoneD.Add(oCepPhMois);

            // Cep BA
            sortieZoneD.Add(new XElement("O_Cep_BA_annuel", Math.Round(sortie_Zone_D.O_Cep_BA_annuel, 2)));

            XElement oCepBaMois = new XElement("O_Cep_BA_mois");

            foreach (RT_Data_Sortie_Mensuelle elem in sortie_Zone_D.O_Cep_BA_mois)
                oCepBaMois.Add(service_Sortie_Mensuelle.CreeXMLElementAPartirDe(elem));

            sortieZoneD.Add(oCepBaMois);

            // Liste des groupes
            XElement sortie_Groupe_D_Collection = new XElement("Sortie_Groupe_D_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Groupe_D service_Sortie_Groupe_D = new Service_Sortie_Groupe_D();

            // Each group serialization also writes a default "Groupe_" name into any unnamed group
            // structure.
            foreach (RT_Data_Sortie_Groupe_D elem in sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
                sortie_Groupe_D_Collection.Add(service_Sortie_Groupe_D.CreeXMLElementAPartirDe(elem));

            // An empty group list still yields an empty Sortie_Groupe_D_Collection element.
            sortieZoneD.Add(sortie_Groupe_D_Collection);

            return sortieZoneD;
        }
    }
}
