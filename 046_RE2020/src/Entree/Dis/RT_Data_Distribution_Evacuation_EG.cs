/*
 * Models grey-water heat-recovery input. RT_Data_Recuperateur_EG describes one recovery system:
 * position, exchanger and shower/bath counts, drain lengths inside and outside the heated volume,
 * lift-pump power, an exchanger object and an intergroup link. RT_Data_Distribution_Evacuation_EG
 * repeats the lengths, pump power and exchanger in its own fields, with no inheritance between the
 * two. RT_Data_Recuperateur_EG_Collection finds recovery systems either by list position or by
 * each element's Index value. The second namespace block adds the abstract group distribution,
 * which holds lengths, residual flow, a buffer-space link and protected fields, and its heating
 * subclass, which exposes those fields under heating names.
 */
using RentaRo;
using RentaRo.Entities;
using RE2020.Entree;
using RE2020.Entree.Emi;
using RE2020.Extensions;
using RE2020.Processors.Services;
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Linq;

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// With [DataContract] on the class, a data-contract serializer writes only members marked
    /// [DataMember]; Echangeur and Id_distribution_inter carry none, so they are left out of the
    /// serialized form.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Recuperateur_EG))]
    public class RT_Data_Recuperateur_EG : RT_Data_Objet_Base
    {
        private Extensions.Enums.E_Position_Recuperateur m_position_recuperateur;
        /// <summary>
        /// No initializer, so a new object reports 0 exchangers even though the attribute on
        /// Nb_echangeurs gives Value = "1".
        /// </summary>
        private int m_nb_echangeurs;
        private int m_nb_douches_bains_relies;
        private int m_nb_douches_bains_non_relies;
        private double m_l_evac_vc;
        private double m_l_evac_vnc;
        private double m_l_aval_vc;
        private double m_l_aval_vnc;
        private double m_p_relevage_nominale;
        /// <summary>
        /// Has no initializer, so it holds the type's default until Echangeur is assigned, and
        /// nothing here checks it against Nb_echangeurs.
        /// </summary>
        private RT_Data_Echangeur_EG m_echangeur;
        /// <summary>
        /// Integer link to an intergroup distribution entry, 0 until set.
        /// </summary>
        private int m_id_distribution_inter;

        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Position du récupérateur de chaleur sur les eaux grises", Value = "0")]
        public Extensions.Enums.E_Position_Recuperateur Position_recuperateur
        {
            get => m_position_recuperateur;
            set => m_position_recuperateur = value;
        }

        #region Configuration de la récupération
        /// <summary>
        /// The counts carry Min = "0" in their attributes, but the int setters accept any value,
        /// negatives included.
        /// </summary>
        [RentaRo_Group("Configuration de la récupération")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Nombre d'échangeurs", Value = "1", Min = "0")]
        public int Nb_echangeurs
        {
            get => m_nb_echangeurs;
            set => m_nb_echangeurs = value;
        }
        /// <summary>
        /// Linked and non-linked counts are stored separately, and nothing here sums them or
        /// compares them with Nb_echangeurs.
        /// </summary>
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Nombre de douches et/ou baignoires reliées au système de récupération sur les eaux grises", Value = "0", Min = "0")]
        public int Nb_douches_bains_relies
        {
            get => m_nb_douches_bains_relies;
            set => m_nb_douches_bains_relies = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Nombre de douches et/ou baignoires non reliées au système de récupération sur les eaux grises", Value = "0", Min = "0")]
        public int Nb_douches_bains_non_relies
        {
            get => m_nb_douches_bains_non_relies;
            set => m_nb_douches_bains_non_relies = value;
        }
        #endregion

        #region Distribution d'évacuation des eaux grises
        /// <summary>
        /// Lengths are split into the stretch before the exchanger (evac) and the stretch after it
        /// (aval), each inside and outside the heated volume, giving four independent values in
        /// metres; per the titles, an intergroup duct, when present, takes the exchanger's place as
        /// the split point.
        /// </summary>
        [RentaRo_Group("Distribution d'évacuation des eaux grises")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_evac_vc
        {
            get => m_l_evac_vc;
            set => m_l_evac_vc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume non chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_evac_vnc
        {
            get => m_l_evac_vnc;
            set => m_l_evac_vnc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_aval_vc
        {
            get => m_l_aval_vc;
            set => m_l_aval_vc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume non chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_aval_vnc
        {
            get => m_l_aval_vnc;
            set => m_l_aval_vnc = value;
        }
        /// <summary>
        /// Nameplate power in W, stored as given, with its Min present only as metadata.
        /// </summary>
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Puissance électrique (nominale) de la pompe de relevage telle qu’indiquée sur la fiche technique du constructeur", Value = "0", Min = "0", Unit = "W")]
        public double P_relevage_nominale
        {
            get => m_p_relevage_nominale;
            set => m_p_relevage_nominale = value;
        }
        #endregion

        public RT_Data_Echangeur_EG Echangeur
        {
            get => m_echangeur;
            set => m_echangeur = value;
        }

        #region Distribution intergroupe
        /// <summary>
        /// Holds an integer pointing at an entry of the list named by the Link path; the value is
        /// stored as given, with no check that such an entry exists.
        /// </summary>
        [RentaRo_Group("Distribution intergroupe")]
        [RentaRo_Link(Title = "Indice de la distribution intergroupe", Link = "projet/distribution_intergroupe_evacuation_eg")]
        public int Id_distribution_inter
        {
            get => m_id_distribution_inter;
            set => m_id_distribution_inter = value;
        }
        #endregion

        #region Constructors/Destructors
        public RT_Data_Recuperateur_EG() { }
        ~RT_Data_Recuperateur_EG() { }
        #endregion Constructors/Destructors
    }

    /// <summary>
    /// Has the same drain lengths, pump power and exchanger as RT_Data_Recuperateur_EG but in
    /// fields of its own, so a value set on one type never shows on the other.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Evacuation_EG")]
    [DataContract]
    [KnownType(typeof(RT_Data_Distribution_Evacuation_EG))]
    public class RT_Data_Distribution_Evacuation_EG : RT_Data_Objet_Base
    {
        /// <summary>
        /// Exposed by Echangeur below without [DataMember], so under the class's data contract the
        /// exchanger is not serialized.
        /// </summary>
        private RT_Data_Echangeur_EG m_echangeur;
        private double m_l_evac_vc;
        private double m_l_evac_vnc;
        private double m_l_aval_vc;
        private double m_l_aval_vnc;
        private double m_p_relevage_nominale;

        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_evac_vc
        {
            get => m_l_evac_vc;
            set => m_l_evac_vc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume non chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_evac_vnc
        {
            get => m_l_evac_vnc;
            set => m_l_evac_vnc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_aval_vc
        {
            get => m_l_aval_vc;
            set => m_l_aval_vc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume non chauffé", Value = "0", Min = "0", Unit = "m")]
        public double L_aval_vnc
        {
            get => m_l_aval_vnc;
            set => m_l_aval_vnc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Puissance électrique (nominale) de la pompe de relevage telle qu’indiquée sur la fiche technique du constructeur", Value = "0", Min = "0", Unit = "W")]
        public double P_relevage_nominale
        {
            get => m_p_relevage_nominale;
            set => m_p_relevage_nominale = value;
        }
        public RT_Data_Echangeur_EG Echangeur
        {
            get => m_echangeur;
            set => m_echangeur = value;
        }

        #region Constructors/Destructors
        public RT_Data_Distribution_Evacuation_EG() { }
        ~RT_Data_Distribution_Evacuation_EG() { }
        #endregion Constructors/Destructors
    }

    /// <summary>
    /// Holds recovery systems and offers two kinds of lookup: by zero-based list position (the
    /// indexer, Get_At, and the value GetIdAtIndex returns) and by each element's Index value
    /// (RemoveElementAtIndex, GetElementAtIndex, and GetIdAtIndex's argument). For elements with
    /// Index 5, 7 and 9 in that order, GetIdAtIndex(7) returns 1, Get_At(1) returns that element,
    /// and GetElementAtIndex(7) returns it directly, while this[7] is out of range.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Recuperateur_EG_Collection")]
    public class RT_Data_Recuperateur_EG_Collection : RT_Data_Base_Collection
    {
        new public RT_Data_Recuperateur_EG this[int aIndice]
        {
            get => (RT_Data_Recuperateur_EG)List[aIndice];
        }
        /// <summary>
        /// Appends without checking Index values, so duplicates can coexist, and the Index-based
        /// lookups below then act on the first match in list order.
        /// </summary>
        public void Add(RT_Data_Recuperateur_EG aDistributionIntergroupeEvacuationEG)
        {
            List.Add(aDistributionIntergroupeEvacuationEG);
        }

        /// <summary>
        /// Scans in list order and removes the first element whose Index equals aIndex; returning
        /// right after the removal keeps the loop from advancing over a list that has just changed.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (RT_Data_Recuperateur_EG Element in this)
            {
                if (Element.Index == aIndex)
                {
                    this.List.Remove(Element);
                    return;
                }
            }
            // Reached only when no element matches, including on an empty collection.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        /// <summary>
        /// Linear search by Index value where the first match wins, throwing
        /// IndexOutOfRangeException when none matches.
        /// </summary>
        public RT_Data_Recuperateur_EG GetElementAtIndex(int aIndex)
        {
            foreach (RT_Data_Recuperateur_EG Element in this)
            {
                if (Element.Index == aIndex) return Element;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        /// <summary>
        /// Positional access by zero-based list slot; an out-of-range slot fails in the underlying
        /// List, and a slot holding another type fails the cast.
        /// </summary>
        public RT_Data_Recuperateur_EG Get_At(int aId)
        {
            return (RT_Data_Recuperateur_EG)List[aId];
        }
        /// <summary>
        /// Converts an Index value into the element's list position, which is the form Get_At
        /// expects.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((RT_Data_Recuperateur_EG)this.List[i]).Index == aIndex) return i;
            }
            // Unlike the two lookups above, a missing Index here raises
            // Extensions.InputDataException rather than IndexOutOfRangeException, so callers
            // catching one type will not catch the other.
            throw new Extensions.InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #region Constructors/Destructors
        public RT_Data_Recuperateur_EG_Collection() { }
        ~RT_Data_Recuperateur_EG_Collection() { }
        #endregion Constructors/Destructors
    }
}
namespace RE2020.Entree.Dis
{
    using RentaRo;
    using RentaRo.Entities;
    using RE2020.Entree;
    using RE2020.Entree.Emi;
    using RE2020.Extensions;
    using RE2020.Processors.Services;
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;
    using System.Xml.Linq;
    using static RE2020.Commun.Alimentation.RT_ReseauChaud;

    /// <summary>
    /// Abstract base for group distribution networks. It keeps the lengths inside and outside the
    /// heated volume, the residual flow for variable-flow regulation and a buffer-space link as
    /// public properties, plus a set of protected fields that subclasses expose under their own
    /// mode-specific names.
    /// </summary>
    public abstract class RT_Data_Distribution_Groupe : RT_Data_Objet_Base
    {
        public RT_Data_Distribution_Groupe()
        {
        }
        ~RT_Data_Distribution_Groupe()
        {
        }

        #region Configuration du Reseau
        /// <summary>
        /// Backing field of Lvc, declared ahead of Type_2nd, whose own field m_Type_2nd sits with
        /// the protected fields further down.
        /// </summary>
        protected double m_Lvc = 0;
        [DataMemberAttribute()]
        [RentaRo_Group("Configuration du Reseau")]
        [RentaRo_Property(Title = "Type de réseau de distribution de groupe", Value = "0")]
        public RE2020.Extensions.E_Type_2nd Type_2nd
        {
            get => m_Type_2nd;
            set => m_Type_2nd = value;
        }

        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lvc
        {
            get => m_Lvc;
            set => m_Lvc = value;
        }
        protected double m_Lhvc = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lhvc
        {
            get => m_Lhvc;
            set => m_Lhvc = value;
        }
        /// <summary>
        /// Minimum flow used with variable-flow regulation per its title; unlike the lengths it has
        /// no Min, so any value is stored.
        /// </summary>
        protected double m_Q2nd_Resid = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Débit minimal dans le cas d’une régulation à débit variable", Unit = "m3/h", Value = "0")]
        public double Q2nd_Resid
        {
            get => m_Q2nd_Resid;
            set => m_Q2nd_Resid = value;
        }
        #endregion
        #region Espace Tampon
        /// <summary>
        /// Link to the associated buffer space, with no [DataMember]; it starts at 0.
        /// </summary>
        protected int m_Id_Et = 0;
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
        {
            get => m_Id_Et;
            set => m_Id_Et = value;
        }

        #endregion
        #region Protected Fields

        /// <summary>
        /// Shared storage for subclasses: apart from m_Type_2nd, these fields have no public
        /// property here. A subclass such as RT_Data_Distribution_Groupe_Chaud gives them suffixed
        /// names (m_Qnom as Qnom_Ch, m_Pcirculateur as Pcirculateur_Ch), so the mode-specific
        /// values live in these common slots.
        /// </summary>
        protected Extensions.E_Type_2nd m_Type_2nd;
        protected RE2020.Extensions.E_Gest_Circ_2nd m_Gest_Circ_2nd;
        /// <summary>
        /// Initialized with new, so Mode_Reg_Debit_Ch in the heating subclass reads a constructed
        /// RT_Mode_Reg_Debit value before anything is assigned.
        /// </summary>
        protected Extensions.Enums.RT_Mode_Reg_Debit m_Mode_Reg_Debit = new Extensions.Enums.RT_Mode_Reg_Debit();
        protected double m_Qnom = 0;
        protected double m_Delta_Theta_Em_Dim = 0;
        protected double m_Theta_Dep_Dim = 0;
        protected double m_Theta_Ret_Dim = 0;
        /// <summary>
        /// Link targets exposed only by the heating subclass, as Id_Dist_1re and Id_Ballon; both
        /// start at 0.
        /// </summary>
        protected int m_Id_Dist_1re = 0;
        protected int m_Id_Ballon = 0;
        protected double m_Pcirculateur = 0;
        protected double m_Umoyen_Vc = 0;
        protected double m_Umoyen_Hvc = 0;
        #endregion
    }
}
namespace RE2020.Entree.Dis
{
    using RentaRo;
    using RentaRo.Entities;
    using RE2020.Entree.Emi;
    using RE2020.Processors.Services;
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;
    using System.Xml.Linq;
    using static RE2020.Commun.Alimentation.RT_ReseauChaud;

    /// <summary>
    /// Heating group distribution that adds links to an intergroup heating distribution and to a
    /// decentralised tank. It keeps its temperature management mode in a private field of its own
    /// and maps every other heating property onto the base class's protected fields.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Groupe_Chaud")]
    public class RT_Data_Distribution_Groupe_Chaud : RT_Data_Distribution_Groupe
    {
        #region Distribution intergroupe
        /// <summary>
        /// Stored in the base's m_Id_Dist_1re and, like Id_Ballon, carries no [DataMember].
        /// </summary>
        [RentaRo_Group("Distribution intergroupe")]
        [RentaRo_Link(Title = "Indice de distribution intergroupe", Link = "projet/distribution_intergroupe_chaud")]
        public int Id_Dist_1re
        {
            get => m_Id_Dist_1re;
            set => m_Id_Dist_1re = value;
        }
        #endregion Distribution intergroupe
        #region PCAD
        [RentaRo_Link(Title = "Indice du ballon (dans le cas de productions type PCAD = CESCI ou CESCAI)", Link = "projet/pcad/ballon_decentralise")]
        public int Id_Ballon
        {
            get => m_Id_Ballon;
            set => m_Id_Ballon = value;
        }
        #endregion
        #region Gestion réseau chaud
        /// <summary>
        /// The one heating setting kept in a private field here rather than in a base slot, so
        /// other subclasses of the group base do not share it.
        /// </summary>
        private RE2020.Extensions.E_Gest_2nd_Ch m_Gest_2nd_Ch;
        [RentaRo_Group("Paramètres du reseau en chaud")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de gestion de la température de départ du réseau de groupe", Value = "0")]
        public RE2020.Extensions.E_Gest_2nd_Ch Gest_2nd_Ch
        {
            get => m_Gest_2nd_Ch;
            set => m_Gest_2nd_Ch = value;
        }
        /// <summary>
        /// The type differs from the air-handling classes, which use E_Mode_Reg_Debit_CTA; this
        /// property reads and writes the base field m_Mode_Reg_Debit, which starts out freshly
        /// constructed.
        /// </summary>
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "0")]
        public RE2020.Extensions.Enums.RT_Mode_Reg_Debit Mode_Reg_Debit_Ch
        {
            get => m_Mode_Reg_Debit;
            set => m_Mode_Reg_Debit = value;
        }
        /// <summary>
        /// The two design temperatures go to separate base fields, m_Theta_Dep_Dim and
        /// m_Theta_Ret_Dim, and both are kept whatever Gest_2nd_Ch selects.
        /// </summary>
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante", Unit = "°C", Value = "0")]
        public double Theta_Dep_Dim_Ch
        {
            get => m_Theta_Dep_Dim;
            set => m_Theta_Dep_Dim = value;
        }

        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Ch
        {
            get => m_Theta_Ret_Dim;
            set => m_Theta_Ret_Dim = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement en chauffage", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Ch
        {
            get => m_Delta_Theta_Em_Dim;
            set => m_Delta_Theta_Em_Dim = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de groupe en chauffage", Unit = "m3/h", Value = "0")]
        public double Qnom_Ch
        {
            get => m_Qnom;
            set => m_Qnom = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Ch
        {
            get => m_Umoyen_Vc;
            set => m_Umoyen_Vc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Ch
        {
            get => m_Umoyen_Hvc;
            set => m_Umoyen_Hvc = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de groupe en chauffage", Value = "0")]
        public RE2020.Extensions.E_Gest_Circ_2nd Gest_Circ_2nd_Ch
        {
            get => m_Gest_Circ_2nd;
            set => m_Gest_Circ_2nd = value;
        }
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de groupe en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Ch
        {
            get => m_Pcirculateur;
            set => m_Pcirculateur = value;
        }
        #endregion Gestion réseau chaud
        #region Constructors/Destructors
        /// <summary>
        /// Adds nothing to construction, since the base field initializers, including the new
        /// RT_Mode_Reg_Debit, have already run.
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud()
        {
        }
        ~RT_Data_Distribution_Groupe_Chaud()
        {
        }
        #endregion
    }
}
