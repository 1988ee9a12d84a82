/*
 * Group-level output record, nested inside zone records: monthly and annual Ch, Fr, Ecl and ECS
 * values, Bbio points and maximum, surfaces, Nbh_ and Taux_ scalars, window orientation shares,
 * and result lists for each Baie and each opaque wall. The constructor allocates every collection
 * except Data_PostTraitement_Collection, which stays null until assigned. XmlSerializer writes the
 * monthly collections and the Baie list. The opaque-wall list and the post-processing tuples are
 * marked XmlIgnore, so they exist only in memory and are lost on a serialize-deserialize round
 * trip.
 */
using RE2020.Entree.Bat;
using RE2020.Extensions;
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_B
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_B.RT_Data_Sortie_Groupe_B")]
    public class RT_Data_Sortie_Groupe_B : RT_Data_Sortie_Base
    {
        /// <summary>
        /// This is a public field rather than a property; XmlSerializer serializes public fields
        /// too, so it still appears in the written XML.
        /// </summary>
        public E_Categorie_CE Categorie_CE;

        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ch_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_Fr_mois;

        RT_Data_Sortie_Mensuelle_Collection m_O_B_Ecl_mois;
        RT_Data_Sortie_Mensuelle_Collection m_O_B_ECS_mois;

        RT_Data_Sortie_Mensuelle_Collection m_O_Bbio_pts_mois;

        /// <summary>
        /// Result lists for each Baie and each opaque wall owned by this group; both are created
        /// empty in the constructor.
        /// </summary>
        List<RT_Data_Sortie_Baie_B> m_Data_Sortie_Baie_B_Collection;
        List<RT_Data_Sortie_Paroi_Opaque_B> m_Data_Sortie_Paroi_Opaque_B_Collection;

        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }
        /// <summary>
        /// Holds an RT_Oui_Non value rather than a bool, unlike the Grp_ flags further down.
        /// </summary>
        public RT_Oui_Non Is_Climatise { get; set; }

        /// <summary>
        /// Creates empty collections so callers can Add results immediately without null checks.
        /// </summary>
        public RT_Data_Sortie_Groupe_B()
        {

            m_O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_B_Ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();

            m_O_B_ECS_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_O_Bbio_pts_mois = new RT_Data_Sortie_Mensuelle_Collection();
            m_Data_Sortie_Baie_B_Collection = new List<RT_Data_Sortie_Baie_B>();
            m_Data_Sortie_Paroi_Opaque_B_Collection = new List<RT_Data_Sortie_Paroi_Opaque_B>();
        }
        /// <summary>
        /// The finalizer only sets collection references to null; it frees no other resource.
        /// </summary>
        ~RT_Data_Sortie_Groupe_B()
        {
            m_O_B_Ch_mois = null;
            m_O_B_Fr_mois = null;
            m_O_B_Ecl_mois = null;
            m_O_Bbio_pts_mois = null;
            m_Data_Sortie_Baie_B_Collection = null;
        }


        /// <summary>
        /// The scalars from O_Bbio_Max to O_Mbbruit are plain storage; nothing in this class
        /// computes them from its other members.
        /// </summary>
        public double O_Bbio_Max { get; set; }
        public double O_Mbgeo { get; set; }
        public double O_Mbcombles { get; set; }
        public double O_Mbsurf_moy { get; set; }
        public double O_Mbsurf_tot { get; set; }
        public double O_Mbbruit { get; set; }

        /// <summary>
        /// An unnamed XmlArray makes the wrapper element take the property name; each entry is
        /// written as a Sortie_Mensuelle element of type RT_Data_Sortie_Mensuelle, as for every
        /// monthly collection here.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois
        {
            get { return m_O_B_Ch_mois; }
            set { m_O_B_Ch_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois
        {
            get { return m_O_B_Fr_mois; }
            set { m_O_B_Fr_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecl_mois
        {
            get
            {
                return m_O_B_Ecl_mois;
            }
            set { m_O_B_Ecl_mois = value; }
        }

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_ECS_mois
        {
            get { return m_O_B_ECS_mois; }
            set { m_O_B_ECS_mois = value; }
        }

        public double O_B_Ch_annuel { get; set; }
        public double O_B_Fr_annuel { get; set; }

        public double O_B_Ecl_annuel { get; set; }
        public double O_B_ECS_annuel { get; set; }


        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Bbio_pts_mois
        {
            get { return m_O_Bbio_pts_mois; }
            set { m_O_Bbio_pts_mois = value; }
        }

        public double O_Bbio_pts_annuel { get; set; }

        /// <summary>
        /// Three independent bool properties; this class enforces no relation among them.
        /// </summary>
        public bool Grp_Acces_Total { get; set; }
        public bool Grp_Acces_Mixte { get; set; }
        public bool Grp_Sans_Acces { get; set; }
        public double Nbh_Occ_Einat_Sup { get; set; }
        public double Nbh_Occ_Einat_Inf { get; set; }
        public double Nbh_Occ_Nuit { get; set; }
        public double Nbh_Ecl_Non_Aut { get; set; }
        public double Taux_Occ_Einat_Sup { get; set; }

        /// <summary>
        /// Surface de baie totale
        /// </summary>
        public double A_baies { get; set; }

        /// <summary>
        /// Part des baies exposées au sud ( Gamma>115° )
        /// </summary>
        public double Part_baies_sud { get; set; }

        /// <summary>
        /// Part des baies exposées au nord (Gamma<=-115 ou Gamma>170 )
        /// </summary>
        public double Part_baies_nord { get; set; }

        /// <summary>
        /// Part des baies exposées à l'ouest (Gamma>-170 et Gamma<=-40)
        /// </summary>
        public double Part_baies_ouest { get; set; }

        /// <summary>
        /// Part des baies exposées à l'est (Gamma>-40 et Gamma<=60)
        /// </summary>
        public double Part_baies_est { get; set; }

        /// <summary>
        /// Part des baies horizontales
        /// </summary>
        public double Part_baies_horiz { get; set; }

        /// <summary>
        /// Baie results, serialized under Sortie_Baie_B_Collection with Sortie_Baie_B items; the
        /// setter may replace the list built by the constructor.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Baie_B", Type = typeof(RT_Data_Sortie_Baie_B))]
        [XmlArray("Sortie_Baie_B_Collection")]
        public List<RT_Data_Sortie_Baie_B> Data_Sortie_Baie_B_Collection
        {
            get { return m_Data_Sortie_Baie_B_Collection; }
            set { m_Data_Sortie_Baie_B_Collection = value; }
        }



        /// <summary>
        /// Excluded from XML and never initialized here, so it is null until assigned; each entry
        /// pairs an IRT_Data_PostTraitement with a COMETH_Objet.
        /// </summary>
        [XmlIgnore]
        public List<System.Tuple<IRT_Data_PostTraitement, COMETH.Moteur.COMETH_Objet>> Data_PostTraitement_Collection;

        /// <summary>
        /// Also excluded from XML, unlike the Baie list, even though the constructor creates it.
        /// </summary>
        [XmlIgnore]
        public List<RT_Data_Sortie_Paroi_Opaque_B> Data_Sortie_Paroi_Opaque_B_Collection
        {
            get { return m_Data_Sortie_Paroi_Opaque_B_Collection; }
            set { m_Data_Sortie_Paroi_Opaque_B_Collection = value; }
        }
    }
}
