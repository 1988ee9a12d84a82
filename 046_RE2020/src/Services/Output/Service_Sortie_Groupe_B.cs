/*
 * Serializes a group result into a Sortie_Groupe_B element. It writes, in order: the base header;
 * surfaces and integer codes; the O_Mb values; the monthly series built by
 * Service_Sortie_Mensuelle; annual totals; access flags; hour counts; a Sortie_Baie_B_Collection
 * filled by Service_Sortie_Baie_B; and finally the bay shares per orientation. Numbers are rounded
 * to one, two or three decimals depending on the field, and flags are written as 1 or 0.
 * Service_Sortie_Zone_B calls this once for each group in a zone, and a default Name is written
 * back into an unnamed input.
 */
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Groupe_B : Service_Sortie_Base
    {
        #region Fonctions publiques
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_B sortie_Groupe_B)
        {
            XElement element = new("Sortie_Groupe_B");

            // An unnamed group with Index 2 becomes Groupe_2. The input keeps that name, so a
            // second serialization writes the same name.
            if (string.IsNullOrEmpty(sortie_Groupe_B.Name))
            {
                sortie_Groupe_B.Name = $"Groupe_{sortie_Groupe_B.Index}";
            }
            // The two-argument base overload fills in the header and returns this same element.
            element = CreeXMLElementAPartirDe(element, sortie_Groupe_B);
            
            // Surfaces are rounded to one decimal, so 85.26 becomes 85.3.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_SREF), System.Math.Round(sortie_Groupe_B.O_SREF, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_SHAB), System.Math.Round(sortie_Groupe_B.O_SHAB, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_SU), System.Math.Round(sortie_Groupe_B.O_SU, 1)));

            // The cast writes the numeric value. Without it, an enum would be written by its
            // member name.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Categorie_CE), (int)sortie_Groupe_B.Categorie_CE));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Is_Climatise), (int)sortie_Groupe_B.Is_Climatise));

            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Bbio_Max), System.Math.Round(sortie_Groupe_B.O_Bbio_Max, 1)));

            // These six values keep three decimals, so 1.23456 becomes 1.235.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbgeo), System.Math.Round(sortie_Groupe_B.O_Mbgeo, 3)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbcombles), System.Math.Round(sortie_Groupe_B.O_Mbcombles, 3)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbsurf_moy), System.Math.Round(sortie_Groupe_B.O_Mbsurf_moy, 3)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbsurf_tot), System.Math.Round(sortie_Groupe_B.O_Mbsurf_tot, 3)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbbruit), System.Math.Round(sortie_Groupe_B.O_Mbbruit, 3)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Mbhsp), System.Math.Round(sortie_Groupe_B.O_Mbhsp, 3)));
            

            #region Dedicated Section XEle_O_B_Ch_mois
            // Each series gets a wrapper named by nameof after its property. An empty series still
            // yields an empty wrapper.
            XElement XEle_O_B_Ch_mois = new(nameof(sortie_Groupe_B.O_B_Ch_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Groupe_B.O_B_Ch_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ch_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ch_mois);
            #endregion Dedicated Section XEle_O_B_Ch_mois

            #region Dedicated Section XEle_O_B_Fr_mois
            XElement XEle_O_B_Fr_mois = new(nameof(sortie_Groupe_B.O_B_Fr_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Groupe_B.O_B_Fr_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Fr_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Fr_mois);
            #endregion Dedicated Section XEle_O_B_Fr_mois

            #region Dedicated Section XEle_O_B_Ecl_mois
            XElement XEle_O_B_Ecl_mois = new(nameof(sortie_Groupe_B.O_B_Ecl_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Groupe_B.O_B_Ecl_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_B_Ecl_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_B_Ecl_mois);
            #endregion Dedicated Section XEle_O_B_Ecl_mois
            
            // The annual totals use one decimal, like the monthly series written before them.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_B_Ch_annuel), System.Math.Round(sortie_Groupe_B.O_B_Ch_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_B_Fr_annuel), System.Math.Round(sortie_Groupe_B.O_B_Fr_annuel, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_B_Ecl_annuel), System.Math.Round(sortie_Groupe_B.O_B_Ecl_annuel, 1)));

            #region Dedicated Section XEle_O_Bbio_pts_mois
            XElement XEle_O_Bbio_pts_mois = new(nameof(sortie_Groupe_B.O_Bbio_pts_mois));
            foreach (RT_Data_Sortie_Mensuelle Data_Sortie_Mensuelle in sortie_Groupe_B.O_Bbio_pts_mois)
            {
                var _Service_Sortie_Mensuelle = new Service_Sortie_Mensuelle();
                XEle_O_Bbio_pts_mois.Add(_Service_Sortie_Mensuelle.CreeXMLElementAPartirDe(Data_Sortie_Mensuelle));
            }
            element.Add(XEle_O_Bbio_pts_mois);
            #endregion Dedicated Section XEle_O_Bbio_pts_mois

            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.O_Bbio_pts_annuel), System.Math.Round(sortie_Groupe_B.O_Bbio_pts_annuel, 1)));

            // Booleans are mapped to 1 or 0 explicitly. LINQ to XML would otherwise write them as
            // true or false.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Grp_Acces_Total), sortie_Groupe_B.Grp_Acces_Total ? 1 : 0));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Grp_Acces_Mixte), sortie_Groupe_B.Grp_Acces_Mixte ? 1 : 0));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Grp_Sans_Acces), sortie_Groupe_B.Grp_Sans_Acces ? 1 : 0));

            // The hour counts and the occupancy rate keep one decimal.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup), System.Math.Round(sortie_Groupe_B.Nbh_Occ_Einat_Sup, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf), System.Math.Round(sortie_Groupe_B.Nbh_Occ_Einat_Inf, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Nbh_Occ_Nuit), System.Math.Round(sortie_Groupe_B.Nbh_Occ_Nuit, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Nbh_Ecl_Non_Aut), System.Math.Round(sortie_Groupe_B.Nbh_Ecl_Non_Aut, 1)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Taux_Occ_Einat_Sup), System.Math.Round(sortie_Groupe_B.Taux_Occ_Einat_Sup, 1)));

            #region Dedicated Section XEle_Data_Sortie_Baie_B_Collection
            // The bays of this group are nested here. The literal wrapper name does not follow
            // renames of Data_Sortie_Baie_B_Collection.
            XElement XEle_Data_Sortie_Baie_B_Collection = new("Sortie_Baie_B_Collection");
            foreach (RT_Data_Sortie_Baie_B Data_Sortie_Baie_B in sortie_Groupe_B.Data_Sortie_Baie_B_Collection)
            {
                var _Service_Sortie_Baie_B = new Service_Sortie_Baie_B();
                // Service_Sortie_Baie_B gives every unnamed bay a Baie_ name, so after this loop
                // every bay in the input carries a name.
                XEle_Data_Sortie_Baie_B_Collection.Add(_Service_Sortie_Baie_B.CreeXMLElementAPartirDe(Data_Sortie_Baie_B));
            }
            element.Add(XEle_Data_Sortie_Baie_B_Collection);
            #endregion Dedicated Section XEle_Data_Sortie_Baie_B_Collection

            // A_baies comes before the orientation shares.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.A_baies), System.Math.Round(sortie_Groupe_B.A_baies, 1)));

            // The shares keep two decimals, so 0.333 becomes 0.33.
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Part_baies_sud), System.Math.Round(sortie_Groupe_B.Part_baies_sud, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Part_baies_nord), System.Math.Round(sortie_Groupe_B.Part_baies_nord, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Part_baies_ouest), System.Math.Round(sortie_Groupe_B.Part_baies_ouest, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Part_baies_est), System.Math.Round(sortie_Groupe_B.Part_baies_est, 2)));
            element.Add(new XElement(nameof(RT_Data_Sortie_Groupe_B.Part_baies_horiz), System.Math.Round(sortie_Groupe_B.Part_baies_horiz, 2)));
            
            // The returned element has no parent. The zone service adds it to its own collection
            // wrapper.
            return element;
        }
        #endregion Fonctions publiques
    }
}
