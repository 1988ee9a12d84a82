/*
 * Serializes a building-level result into a Sortie_Batiment_B element. After the base header, it
 * writes rounded scalar results. Each monthly series becomes a wrapper element named after its
 * property, holding one child per RT_Data_Sortie_Mensuelle built by Service_Sortie_Mensuelle. The
 * element ends with a Sortie_Zone_B_Collection filled by Service_Sortie_Zone_B, which nests groups
 * and then their bays, so one call emits the whole tree below the building. The order of children
 * in the XML is the order of the Add calls.
 */
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Batiment_B : Service_Sortie_Base
    {
        #region Fonctions publiques
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_B sortie_Batiment_B)
        {
            XElement element = new("Sortie_Batiment_B");

            // The default name is set before the base call, so the base's non-empty check passes
            // and a Name element is always written. An unnamed object with Index 0 leaves as
            // Batiment_0 and keeps that name afterwards.
            if (string.IsNullOrEmpty(sortie_Batiment_B.Name))
            {
                sortie_Batiment_B.Name = $"Batiment_{sortie_Batiment_B.Index}";
            }
            // This two-argument overload adds to the same element and returns it, so the
            // reassignment keeps the same reference.
            element = CreeXMLElementAPartirDe(element, sortie_Batiment_B);


            // Math.Round(x, 1) keeps one decimal, so 152.47 becomes 152.5. LINQ to XML writes the
            // resulting number in culture-invariant form.
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_SREF), System.Math.Round(sortie_Batiment_B.O_SREF, 1)));

            #region Dedicated Section XEle_O_B_Ch_mois
            // nameof yields the bare property name O_B_Ch_mois, so renaming the property also
            // renames the XML element.
            XElement XEle_O_B_Ch_mois = new(nameof(sortie_Batiment_B.O_B_Ch_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Ch_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                // Each month becomes one child, in the order the collection enumerates.
                XEle_O_B_Ch_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            // The wrapper is added even when the loop ran zero times, so the element exists for an
            // empty series. A null series would already have thrown in the foreach.
            element.Add(XEle_O_B_Ch_mois);
            #endregion Dedicated Section XEle_O_B_Ch_mois

            #region Dedicated Section XEle_O_B_Fr_mois
            XElement XEle_O_B_Fr_mois = new(nameof(sortie_Batiment_B.O_B_Fr_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Fr_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Fr_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Fr_mois);
            #endregion Dedicated Section XEle_O_B_Fr_mois

            #region Dedicated Section XEle_O_B_Ecl_mois
            XElement XEle_O_B_Ecl_mois = new(nameof(sortie_Batiment_B.O_B_Ecl_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Ecl_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ecl_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ecl_mois);
            #endregion Dedicated Section XEle_O_B_Ecl_mois
            
            // The annual totals come after the three monthly series and use the same one-decimal
            // rounding.
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Ch_annuel), System.Math.Round(sortie_Batiment_B.O_B_Ch_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Fr_annuel), System.Math.Round(sortie_Batiment_B.O_B_Fr_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Ecl_annuel), System.Math.Round(sortie_Batiment_B.O_B_Ecl_annuel, 1)));

            #region Dedicated Section XEle_O_Bbio_pts_mois
            XElement XEle_O_Bbio_pts_mois = new(nameof(sortie_Batiment_B.O_Bbio_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_Bbio_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_Bbio_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_Bbio_pts_mois);
            #endregion Dedicated Section XEle_O_Bbio_pts_mois

            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel), System.Math.Round(sortie_Batiment_B.O_Bbio_pts_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_Bbio_Max), System.Math.Round(sortie_Batiment_B.O_Bbio_Max, 1)));

            // Unlike the rounded numbers, Ratio_psi is preformatted as a string with exactly two
            // decimals in the current culture. So 0.5 is written as 0.50, or as 0,50 under a
            // culture that uses a comma.
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.Ratio_psi), string.Format("{0:0.00}", sortie_Batiment_B.Ratio_psi)));
            
            // The Q4Pa values keep two decimals, so 0.634 becomes 0.63.
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.Q4Pa_SPAROI), System.Math.Round(sortie_Batiment_B.Q4Pa_SPAROI, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.Q4Pa_SREF), System.Math.Round(sortie_Batiment_B.Q4Pa_SREF, 2)));

            #region Dedicated Section XEle_O_B_Ch_pts_mois
            // The three points-per-month series are built the same way as the earlier monthly
            // series.
            XElement XEle_O_B_Ch_pts_mois = new(nameof(sortie_Batiment_B.O_B_Ch_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Ch_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ch_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ch_pts_mois);
            #endregion Dedicated Section XEle_O_B_Ch_pts_mois

            #region Dedicated Section XEle_O_B_Fr_pts_mois
            XElement XEle_O_B_Fr_pts_mois = new(nameof(sortie_Batiment_B.O_B_Fr_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Fr_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Fr_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Fr_pts_mois);
            #endregion Dedicated Section XEle_O_B_Fr_pts_mois

            #region Dedicated Section XEle_O_B_Ecl_pts_mois
            XElement XEle_O_B_Ecl_pts_mois = new(nameof(sortie_Batiment_B.O_B_Ecl_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Batiment_B.O_B_Ecl_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ecl_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ecl_pts_mois);
            #endregion Dedicated Section XEle_O_B_Ecl_pts_mois
            
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel), System.Math.Round(sortie_Batiment_B.O_B_Ch_pts_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel), System.Math.Round(sortie_Batiment_B.O_B_Fr_pts_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel), System.Math.Round(sortie_Batiment_B.O_B_Ecl_pts_annuel, 1)));

            #region Dedicated Section XEle_Data_Sortie_Zone_B_Collection
            // The wrapper name is a literal rather than nameof, so it stays
            // Sortie_Zone_B_Collection even if the Data_Sortie_Zone_B_Collection property is
            // renamed.
            XElement XEle_Data_Sortie_Zone_B_Collection = new("Sortie_Zone_B_Collection");
            foreach (RT_Data_Sortie_Zone_B Data_Sortie_Zone_B in sortie_Batiment_B.Data_Sortie_Zone_B_Collection)
            {
                // Each zone brings its groups and their bays along, so this loop is where
                // serialization descends into the lower levels.
                var _Service_Sortie_Zone_B = new Service_Sortie_Zone_B();
                XEle_Data_Sortie_Zone_B_Collection.Add(_Service_Sortie_Zone_B.CreeXMLElementAPartirDe(Data_Sortie_Zone_B));
            }
            element.Add(XEle_Data_Sortie_Zone_B_Collection);
            #endregion Dedicated Section XEle_Data_Sortie_Zone_B_Collection

            // The returned element has no parent yet.
            return element;
        }
        #endregion Fonctions publiques
    }
}
