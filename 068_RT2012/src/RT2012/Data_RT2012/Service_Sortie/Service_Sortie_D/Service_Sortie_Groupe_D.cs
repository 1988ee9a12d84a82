/*
 * Serializes one group result into a Sortie_Groupe_D XML element. An empty name is first filled in
 * from the index, the structure then goes through the two-argument base overload, and the surface,
 * comfort and Cep_BA values are appended as children in a fixed order. The last child holds one
 * entry per monthly value, each built by Service_Sortie_Mensuelle. Because the name default writes
 * into the input structure, the caller sees the generated name afterwards.
 */
using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_D;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_D
{
    /// <summary>
    /// Serializer d'une structure Sortie_Groupe_D
    /// </summary>
    class Service_Sortie_Groupe_D : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Groupe_D
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_D sortie_Groupe_D)
        {
            // Création de l'élément XML créé à partir de la Sortie_Groupe_D

            XElement sortieGroupeD = new XElement("Sortie_Groupe_D");

            // 1.Noms des éléments
            if (String.IsNullOrEmpty(sortie_Groupe_D.Name))
                sortie_Groupe_D.Name = "Groupe_" + sortie_Groupe_D.Index.ToString();

            // The name default above must run first so that the overload already receives
            // "Groupe_" plus the index, for example "Groupe_3" for Index 3. The element it returns
            // replaces the local one and receives every later child.
            sortieGroupeD = this.CreeXMLElementAPartirDe(sortieGroupeD, sortie_Groupe_D);

            // Math.Round on a double rounds midpoints to even, so 12.34 gives 12.3 and an exact
            // 2.25 gives 2.2.
            sortieGroupeD.Add(new XElement("O_Shon_RT", Math.Round(sortie_Groupe_D.O_Shon_RT, 1)));
            sortieGroupeD.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_D.O_SHAB, 1)));
            sortieGroupeD.Add(new XElement("O_SURT", Math.Round(sortie_Groupe_D.O_SURT, 1)));
            // The (int) cast makes the element text a whole number.
            sortieGroupeD.Add(new XElement("O_Type_Groupe", (int)sortie_Groupe_D.O_Type_Groupe)); 


            sortieGroupeD.Add(new XElement("O_Dies", Math.Round(sortie_Groupe_D.O_Dies, 1)));
            sortieGroupeD.Add(new XElement("O_NbDegresHeures", Math.Round(sortie_Groupe_D.O_NbDegresHeures, 1)));
            // The PPD value is scaled by 100 before rounding: 0.1234 becomes 12.34 and is written
            // as 12.3. The ThDB and ThDC variants below follow the same rule.
            sortieGroupeD.Add(new XElement("O_PPDMoyen", Math.Round(sortie_Groupe_D.O_PPDMoyen * 100 , 1)));

            sortieGroupeD.Add(new XElement("O_Dies_ThDB", Math.Round(sortie_Groupe_D.O_Dies_ThDB, 1)));
            sortieGroupeD.Add(new XElement("O_NbDegresHeures_ThDB", Math.Round(sortie_Groupe_D.O_NbDegresHeures_ThDB, 1)));
            sortieGroupeD.Add(new XElement("O_PPDMoyen_ThDB", Math.Round(sortie_Groupe_D.O_PPDMoyen_ThDB * 100, 1)));

            sortieGroupeD.Add(new XElement("O_Dies_ThDC", Math.Round(sortie_Groupe_D.O_Dies_ThDC, 1)));
            sortieGroupeD.Add(new XElement("O_NbDegresHeures_ThDC", Math.Round(sortie_Groupe_D.O_NbDegresHeures_ThDC, 1)));
            sortieGroupeD.Add(new XElement("O_PPDMoyen_ThDC", Math.Round(sortie_Groupe_D.O_PPDMoyen_ThDC * 100, 1)));

            // These five values are written as they are, with no rounding, so their text follows
            // XElement's default formatting of their type.
            sortieGroupeD.Add(new XElement("O_DebutConfAdapt", sortie_Groupe_D.O_DebutConfAdapt));
            sortieGroupeD.Add(new XElement("O_FinConfAdapt", sortie_Groupe_D.O_FinConfAdapt));
            sortieGroupeD.Add(new XElement("O_Nb_h_inconf", sortie_Groupe_D.O_Nb_h_inconf));
            sortieGroupeD.Add(new XElement("O_Nb_h_inconf_1", sortie_Groupe_D.O_Nb_h_inconf_1));
            sortieGroupeD.Add(new XElement("O_Nb_h_inconf_2", sortie_Groupe_D.O_Nb_h_inconf_2));

            sortieGroupeD.Add(new XElement("O_Cep_BA_annuel", Math.Round(sortie_Groupe_D.O_Cep_BA_annuel, 2)));

            XElement oCepBaMois = new XElement("O_Cep_BA_mois");

            Service_Sortie_Mensuelle service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();

            // A null O_Cep_BA_mois would throw here, while an empty one leaves the O_Cep_BA_mois
            // element with no children.
            foreach (RT_Data_Sortie_Mensuelle elem in sortie_Groupe_D.O_Cep_BA_mois)
                oCepBaMois.Add(service_Sortie_Mensuelle.CreeXMLElementAPartirDe(elem));

            sortieGroupeD.Add(oCepBaMois);
            

            return sortieGroupeD;
        }
    }
}
