/*
 * Serializes a zone result into a Sortie_Zone_B element, the level between the building and its
 * groups. Service_Sortie_Batiment_B calls it once per zone, and it calls Service_Sortie_Groupe_B
 * once per group at the end. Between the base header and that collection, it writes surfaces, the
 * usage code, the monthly and annual B series, the Q4Pa values, envelope areas with their _Surf
 * variants, and a block of values preformatted as two-decimal strings. The order of the Add calls
 * is the order of the children in the output.
 */
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Zone_B : Service_Sortie_Base
    {
        #region Fonctions publiques
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_B sortie_Zone_B)
        {
            XElement element = new("Sortie_Zone_B");

            // A missing name becomes Zone_ plus the index and is written back to the input, so
            // Index 1 gives Zone_1.
            if (string.IsNullOrEmpty(sortie_Zone_B.Name))
            {
                sortie_Zone_B.Name = $"Zone_{sortie_Zone_B.Index}";
            }
            // The base overload adds Index, then the now-guaranteed Name and an optional
            // Description, to this same element.
            element = CreeXMLElementAPartirDe(element, sortie_Zone_B);
            
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_SREF), System.Math.Round(sortie_Zone_B.O_SREF, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_SHAB), System.Math.Round(sortie_Zone_B.O_SHAB, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_SU), System.Math.Round(sortie_Zone_B.O_SU, 1)));
            // The cast writes Usage as its integer value rather than as a member name.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Usage), (int)sortie_Zone_B.Usage));

            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_Bbio_Max), System.Math.Round(sortie_Zone_B.O_Bbio_Max, 1)));

            #region Dedicated Section XEle_O_B_Ch_mois
            // The wrapper is named after the property by nameof. An empty series gives an empty
            // wrapper, and a null series throws in the foreach.
            XElement XEle_O_B_Ch_mois = new(nameof(sortie_Zone_B.O_B_Ch_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Zone_B.O_B_Ch_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ch_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ch_mois);
            #endregion Dedicated Section XEle_O_B_Ch_mois

            #region Dedicated Section XEle_O_B_Fr_mois
            XElement XEle_O_B_Fr_mois = new(nameof(sortie_Zone_B.O_B_Fr_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Zone_B.O_B_Fr_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Fr_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Fr_mois);
            #endregion Dedicated Section XEle_O_B_Fr_mois

            #region Dedicated Section XEle_O_B_Ecl_mois
            XElement XEle_O_B_Ecl_mois = new(nameof(sortie_Zone_B.O_B_Ecl_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Zone_B.O_B_Ecl_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ecl_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ecl_mois);
            #endregion Dedicated Section XEle_O_B_Ecl_mois
            
            // The annual totals keep one decimal.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_B_Ch_annuel), System.Math.Round(sortie_Zone_B.O_B_Ch_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_B_Fr_annuel), System.Math.Round(sortie_Zone_B.O_B_Fr_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_B_Ecl_annuel), System.Math.Round(sortie_Zone_B.O_B_Ecl_annuel, 1)));

            #region Dedicated Section XEle_O_Bbio_pts_mois
            // The Bbio points series follows the same wrapper pattern as the three series above.
            XElement XEle_O_Bbio_pts_mois = new(nameof(sortie_Zone_B.O_Bbio_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Zone_B.O_Bbio_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_Bbio_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_Bbio_pts_mois);
            #endregion Dedicated Section XEle_O_Bbio_pts_mois

            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.O_Bbio_pts_annuel), System.Math.Round(sortie_Zone_B.O_Bbio_pts_annuel, 1)));

            // The Q4Pa values keep two decimals, so 0.634 becomes 0.63.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Q4Pa_SPAROI), System.Math.Round(sortie_Zone_B.Q4Pa_SPAROI, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Q4Pa_SREF), System.Math.Round(sortie_Zone_B.Q4Pa_SREF, 2)));

            // The areas keep one decimal, so 40.06 becomes 40.1.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_opv), System.Math.Round(sortie_Zone_B.A_opv, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_ophh), System.Math.Round(sortie_Zone_B.A_ophh, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_ophb), System.Math.Round(sortie_Zone_B.A_ophb, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_baies), System.Math.Round(sortie_Zone_B.A_baies, 1)));

            // The shares per orientation keep two decimals, as in the group output.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Part_baies_sud), System.Math.Round(sortie_Zone_B.Part_baies_sud, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Part_baies_nord), System.Math.Round(sortie_Zone_B.Part_baies_nord, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Part_baies_ouest), System.Math.Round(sortie_Zone_B.Part_baies_ouest, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Part_baies_est), System.Math.Round(sortie_Zone_B.Part_baies_est, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Part_baies_horiz), System.Math.Round(sortie_Zone_B.Part_baies_horiz, 2)));
            
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_T), System.Math.Round(sortie_Zone_B.A_T, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_T_perm), System.Math.Round(sortie_Zone_B.A_T_perm, 1)));

            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.L_PT), System.Math.Round(sortie_Zone_B.L_PT, 1)));

            // The _Surf variants repeat the quantities above with the same one-decimal rounding,
            // so 12.349 becomes 12.3.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_opv_Surf), System.Math.Round(sortie_Zone_B.A_opv_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_ophh_Surf), System.Math.Round(sortie_Zone_B.A_ophh_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_ophb_Surf), System.Math.Round(sortie_Zone_B.A_ophb_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_baies_Surf), System.Math.Round(sortie_Zone_B.A_baies_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_T_Surf), System.Math.Round(sortie_Zone_B.A_T_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.A_T_perm_Surf), System.Math.Round(sortie_Zone_B.A_T_perm_Surf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.L_PT_Surf), System.Math.Round(sortie_Zone_B.L_PT_Surf, 1)));

            // This block goes through string.Format with 0.00, so each value is a string with
            // exactly two decimals, such as 0.50 for 0.5. Unlike the rounded numbers, it uses the
            // current culture's decimal separator.
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.Hg_es_hiver), string.Format("{0:0.00}", sortie_Zone_B.Hg_es_hiver, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Th_op), string.Format("{0:0.00}", sortie_Zone_B.H_Th_op, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Th_opv), string.Format("{0:0.00}", sortie_Zone_B.H_Th_opv, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Th_ophh), string.Format("{0:0.00}", sortie_Zone_B.H_Th_ophh, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Th_ophb), string.Format("{0:0.00}", sortie_Zone_B.H_Th_ophb, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Th_PT), string.Format("{0:0.00}", sortie_Zone_B.H_Th_PT, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_Vent_Hiver), string.Format("{0:0.00}", sortie_Zone_B.H_Vent_Hiver, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Zone_B.H_V_Def_Hiver), string.Format("{0:0.00}", sortie_Zone_B.H_V_Def_Hiver, 1)));

            #region Dedicated Section XEle_Data_Sortie_Groupe_B_Collection
            // The wrapper name is a literal, independent of the property name
            // Data_Sortie_Groupe_B_Collection.
            XElement XEle_Data_Sortie_Groupe_B_Collection = new("Sortie_Groupe_B_Collection");
            foreach (RT_Data_Sortie_Groupe_B Data_Sortie_Groupe_B in sortie_Zone_B.Data_Sortie_Groupe_B_Collection)
            {
                var _Service_Sortie_Groupe_B = new Service_Sortie_Groupe_B();
                // Each group brings its own bay collection, so the whole subtree below the zone is
                // built in this loop.
                XEle_Data_Sortie_Groupe_B_Collection.Add(_Service_Sortie_Groupe_B.CreeXMLElementAPartirDe(Data_Sortie_Groupe_B));
            }
            element.Add(XEle_Data_Sortie_Groupe_B_Collection);
            #endregion Dedicated Section XEle_Data_Sortie_Groupe_B_Collection

            // The returned element has no parent. Service_Sortie_Batiment_B adds it to its zone
            // collection.
            return element;
        }
        #endregion Fonctions publiques
    }
}
