/*
 * Serializes one group result into a Sortie_Groupe_E element. It defaults an empty name to
 * "Groupe_" plus the index and passes the structure through the base overload. It then appends the
 * surfaces and Tic values, rounded to one decimal, followed by two hourly series, O_Tic_h and
 * O_Tic_ref_h. Every entry in both series is built by one shared Service_Sortie_Horaire.
 */
using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Periodique; 

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_E
{
    /// <summary>
    /// Serializer d'une structure Sortie_Groupe_E
    /// </summary>
    class Service_Sortie_Groupe_E : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Groupe_E
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_E sortie_Groupe_E)
        {
            // Création de l'élément XML créé à partir de la Sortie_Groupe_E

            XElement sortieGroupeE = new XElement("Sortie_Groupe_E");

            // Noms des éléments
            if (String.IsNullOrEmpty(sortie_Groupe_E.Name))
                sortie_Groupe_E.Name = "Groupe_" + sortie_Groupe_E.Index.ToString();

            // The returned element replaces the local one and receives every later child.
            sortieGroupeE = this.CreeXMLElementAPartirDe(sortieGroupeE, sortie_Groupe_E);

            sortieGroupeE.Add(new XElement("O_Shon_RT", Math.Round(sortie_Groupe_E.O_Shon_RT, 1)));
            sortieGroupeE.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_E.O_SHAB, 1)));
            sortieGroupeE.Add(new XElement("O_SURT", Math.Round(sortie_Groupe_E.O_SURT, 1)));

            // Rounded to one decimal with midpoints going to even, so 26.37 is written as 26.4.
            sortieGroupeE.Add(new XElement("O_Tic", Math.Round(sortie_Groupe_E.O_Tic, 1)));
            sortieGroupeE.Add(new XElement("O_Tic_Ref", Math.Round(sortie_Groupe_E.O_Tic_Ref, 1)));
            sortieGroupeE.Add(new XElement("O_Type_Groupe", (int)sortie_Groupe_E.O_Type_Groupe)); 

            XElement oTic_h = new XElement("O_Tic_h");

            // This instance is reused for both hourly loops. A null series throws, while an empty
            // one gives an empty wrapper.
            Service_Sortie_Horaire service_Sortie_Horaire = new Service_Sortie_Horaire();

            foreach (RT_Data_Sortie_Horaire elem in sortie_Groupe_E.O_Tic_h)
                oTic_h.Add(service_Sortie_Horaire.CreeXMLElementAPartirDe(elem));

            sortieGroupeE.Add(oTic_h);

            XElement oTic_ref_h = new XElement("O_Tic_ref_h");

            foreach (RT_Data_Sortie_Horaire elem in sortie_Groupe_E.O_Tic_ref_h)
                oTic_ref_h.Add(service_Sortie_Horaire.CreeXMLElementAPartirDe(elem));

            // The reference series is appended after O_Tic_h, so the output keeps that order.
            sortieGroupeE.Add(oTic_ref_h);
            return sortieGroupeE;
        }
    }
}
