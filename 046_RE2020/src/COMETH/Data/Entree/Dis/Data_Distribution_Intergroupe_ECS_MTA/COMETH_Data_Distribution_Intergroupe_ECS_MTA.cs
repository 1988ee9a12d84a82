/*
 * Holds the input record for an intergroup ECS MTA distribution and serves it through two NORBEMEX
 * interfaces at once. Scalar network parameters, enum settings and integer codes sit behind
 * pass-through properties with private backing fields. Two lists hold child entries: primary
 * entries typed by the intergroup data interface, and secondary entries typed by the group-level
 * interface. Both lists carry XmlIgnore, so XmlSerializer skips them. The primary list's contents
 * are exposed instead through a DTO property that converts between the list and a
 * COMETH_Data_Base_Collection. The constructor sets the record's fixed name and starts both lists
 * empty.
 */
namespace COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS_MTA
{
    using RE2020.Extensions;
    using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
    using RE2020.Extensions.Enums;
    using System.Collections.Generic;
    using System.Xml.Serialization;
    /// <summary>
    /// Implements the data interface and the distribution interface from two RE2020.Extensions
    /// namespaces, so one instance can be passed wherever either is expected.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_ECS_MTA : COMETH_Data_Input_Base, NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA, RE2020.Extensions.Distribution_Intergroupe_ECS.NORBEMEX_Distribution_Intergroupe_ECS_MTA
    {
        private double m_Nb_Mod;
        private double m_Theta_Out_Prim_Maintien_Echangeur_ECS;
        private double m_q_Maintien_Echangeur_ECS;
        private RE2020.Extensions.Enums.E_Maintenir_Reseau_En_Temperature m_Is_Maintenir_Temp_Reseau;
        private E_Mode_Regulation_Circulateur m_Id_Regulation_Circ;
        private RE2020.Extensions.Enums.E_Position_Module m_Id_Position;
        private double m_Ep_Iso_Echangeur_ECS;
        private double m_Lambda_Iso_Echangeur_ECS;
        /// <summary>
        /// XmlSerializer skips this list because of XmlIgnore; its contents are exposed instead
        /// through the DTO property just below, which carries no XmlIgnore.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA> Dist_Primaire_ECS_MTA_Collection { get; set; }
        /// <summary>
        /// It reads and writes Dist_Primaire_ECS_MTA_Collection, not
        /// Dist_Second_ECS_MTA_Collection. Each read builds a new COMETH_Data_Base_Collection from
        /// the current primary list, so two reads return two different collection objects.
        /// </summary>
        public COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA> Dist_Second_ECS_MTA_Collection_DTO { get { return new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA>(Dist_Primaire_ECS_MTA_Collection); }
            // The setter stores the incoming object cast to List of the same element type. Any
            // value that is not such a List at runtime throws InvalidCastException, and a null
            // value is stored as null.
            set { Dist_Primaire_ECS_MTA_Collection = (List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA>)value; } }
        /// <summary>
        /// Holds secondary entries typed by the group-level interface, which
        /// COMETH_Data_Distribution_Groupe_ECS_MTA implements, so those entries can be added here
        /// directly.
        /// </summary>
        [XmlIgnore]
        public List<RE2020.Extensions.Distribution_Groupe_ECS.NORBEMEX_Data_Distribution_Groupe_ECS_MTA> Dist_Second_ECS_MTA_Collection { get; set; }
        /// <summary>
        /// This property, like every other scalar and enum property in the class, stores and
        /// returns its value unchanged through a private field, with no range or null check.
        /// </summary>
        public double Nb_Mod { get => m_Nb_Mod; set => m_Nb_Mod = value; }
        public double q_Maintien_Echangeur_ECS { get => m_q_Maintien_Echangeur_ECS; set => m_q_Maintien_Echangeur_ECS = value; }
        public double Theta_Out_Prim_Maintien_Echangeur_ECS { get => m_Theta_Out_Prim_Maintien_Echangeur_ECS; set => m_Theta_Out_Prim_Maintien_Echangeur_ECS = value; }
        public double Ep_Iso_Echangeur_ECS { get => m_Ep_Iso_Echangeur_ECS; set => m_Ep_Iso_Echangeur_ECS = value; }
        public double Lambda_Iso_Echangeur_ECS { get => m_Lambda_Iso_Echangeur_ECS; set => m_Lambda_Iso_Echangeur_ECS = value; }

        public E_Maintenir_Reseau_En_Temperature Is_Maintenir_Temp_Reseau { get => m_Is_Maintenir_Temp_Reseau; set => m_Is_Maintenir_Temp_Reseau = value; }
        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get => m_Id_Regulation_Circ; set => m_Id_Regulation_Circ = value; }
        public E_Position_Module Id_Position { get => m_Id_Position; set => m_Id_Position = value; }

        private double m_Theta_In_Prim_Nom;
        private double m_a;
        private double m_b;
        private double m_c;
        private E_Statut_Donnees_Echangeur_ECS m_Statut_Donnees_Echangeur_ECS;
        public double a { get => m_a; set => m_a = value; }
        public double b { get => m_b; set => m_b = value; }
        public double c { get => m_c; set => m_c = value; }
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS { get => m_Statut_Donnees_Echangeur_ECS; set => m_Statut_Donnees_Echangeur_ECS = value; }
        public double Theta_In_Prim_Nom { get => m_Theta_In_Prim_Nom; set => m_Theta_In_Prim_Nom = value; }


        private double m_l_vc_prim_bcl_e;
        private double m_l_hvc_prim_bcl_e;
        private double m_l_vc_prim_trac_e;
        private double m_l_hvc_prim_trac_e;
        private double m_u_prim_e;
        /// <summary>
        /// These three are plain ints, not enums, so any integer is accepted and the meaning of
        /// each code rests with whatever reads it.
        /// </summary>
        private int m_is_rechauf_prim_e;
        private int m_type_reseau_primaire_e;
        private int m_type_gest_circ_prim_e;
        private double m_p_circ_prim_e;

        public double l_vc_prim_bcl_e { get => m_l_vc_prim_bcl_e; set => m_l_vc_prim_bcl_e = value; }
        public double l_hvc_prim_bcl_e { get => m_l_hvc_prim_bcl_e; set => m_l_hvc_prim_bcl_e = value; }
        public double l_vc_prim_trac_e { get => m_l_vc_prim_trac_e; set => m_l_vc_prim_trac_e = value; }
        public double l_hvc_prim_trac_e { get => m_l_hvc_prim_trac_e; set => m_l_hvc_prim_trac_e = value; }
        public double u_prim_e { get => m_u_prim_e; set => m_u_prim_e = value; }
        public int is_rechauf_prim_e { get => m_is_rechauf_prim_e; set => m_is_rechauf_prim_e = value; }
        public int type_reseau_primaire_e { get => m_type_reseau_primaire_e; set => m_type_reseau_primaire_e = value; }
        public int type_gest_circ_prim_e { get => m_type_gest_circ_prim_e; set => m_type_gest_circ_prim_e = value; }
        public double p_circ_prim_e { get => m_p_circ_prim_e; set => m_p_circ_prim_e = value; }

        private int m_Id_Et;
        private double m_U_ECS;
        private double m_L_ECS;
        private double m_R_Module;
        private double m_P_Aux_Fct;
        private double m_P_Aux_Arret;
        private double m_q_Nom;
        private double m_L_Vc;
        private double m_L_H_Vc;
        private double m_L_Vc_gaine_MTA;
        private double m_L_H_Vc_gaine_MTA;
        private double m_P_Aux;
        private double m_P_Circ_Vc;
        private double m_U_Moy_Vc;
        private double m_U_Moy_H_Vc;
        private double m_q_Resid;
        private int m_Id_Gen;
        /// <summary>
        /// Backs Type_Reseau_Intergroupe_ECS_MTA; the property name carries an extra _MTA suffix,
        /// so search by the property name, not the field name, to find its uses.
        /// </summary>
        private RT_Type_Reseau_ECS m_Type_Reseau_Intergroupe_ECS;
        private int m_TypeSortieExcel;


        public int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }
        public double U_ECS { get => m_U_ECS; set => m_U_ECS = value; }
        public double L_ECS { get => m_L_ECS; set => m_L_ECS = value; }
        public double R_Module { get => m_R_Module; set => m_R_Module = value; }
        public double P_Aux_Fct { get => m_P_Aux_Fct; set => m_P_Aux_Fct = value; }
        public double P_Aux_Arret { get => m_P_Aux_Arret; set => m_P_Aux_Arret = value; }
        public double q_Nom { get => m_q_Nom; set => m_q_Nom = value; }
        public double L_Vc { get => m_L_Vc; set => m_L_Vc = value; }
        public double L_H_Vc { get => m_L_H_Vc; set => m_L_H_Vc = value; }
        public double L_Vc_gaine_MTA { get => m_L_Vc_gaine_MTA; set => m_L_Vc_gaine_MTA = value; }
        public double L_H_Vc_gaine_MTA { get => m_L_H_Vc_gaine_MTA; set => m_L_H_Vc_gaine_MTA = value; }
        public double P_Aux { get => m_P_Aux; set => m_P_Aux = value; }
        public double P_Circ_Vc { get => m_P_Circ_Vc; set => m_P_Circ_Vc = value; }
        public double U_Moy_Vc { get => m_U_Moy_Vc; set => m_U_Moy_Vc = value; }
        public double U_Moy_H_Vc { get => m_U_Moy_H_Vc; set => m_U_Moy_H_Vc = value; }
        public double q_Resid { get => m_q_Resid; set => m_q_Resid = value; }
        public int Id_Gen { get => m_Id_Gen; set => m_Id_Gen = value; }
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS_MTA { get => m_Type_Reseau_Intergroupe_ECS; set => m_Type_Reseau_Intergroupe_ECS = value; }
        public int TypeSortieExcel { get => m_TypeSortieExcel; set => m_TypeSortieExcel = value; }

        private E_Fonctionnement_Reseau_Intergroupe_Mixte m_Id_Fonction;
        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get => m_Id_Fonction; set => m_Id_Fonction = value; }

        /// <summary>
        /// Creates both lists empty, so callers that add entries to a new instance find lists
        /// rather than null.
        /// </summary>
        public COMETH_Data_Distribution_Intergroupe_ECS_MTA()
        {
            // Fixed key written into the inherited m_Name; every instance gets the same value.
            m_Name = "distribution_intergroupe_ecs_mta";
            this.Dist_Second_ECS_MTA_Collection = new List<RE2020.Extensions.Distribution_Groupe_ECS.NORBEMEX_Data_Distribution_Groupe_ECS_MTA>();
            this.Dist_Primaire_ECS_MTA_Collection = new List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA>();
        }

    }

    /// <summary>
    /// Typed by the intergroup data interface rather than by the concrete class above, so it can
    /// hold any implementation of that interface; the DTO property builds the same generic base
    /// type.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_ECS_MTA_Collection : COMETH_Data_Base_Collection<RE2020.Extensions.Distribution_Intergroupe_ECS_MTA.NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA>
    {
        public COMETH_Data_Distribution_Intergroupe_ECS_MTA_Collection() { }
    }
}
