// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Fields shared by the warm and cold group distribution classes below. Each property is a
    /// plain get/set over its backing field and stores values unchanged, with no range or
    /// consistency checks.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe : COMETH.COMETH_Data_Input_Base
    {
        /// <summary>
        /// Id_Em, Id_Gr and Id_Et are plain ints that stay 0 until set. Nothing here checks that
        /// they match any other object.
        /// </summary>
        int m_Id_Em;
        public int Id_Em
        {
            get { return m_Id_Em; }
            set { m_Id_Em = value; }
        }

        int m_Id_Gr;
        public int Id_Gr
        {
            get { return m_Id_Gr; }
            set { m_Id_Gr = value; }
        }

        int m_Id_Et;
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        double m_Lvc;
        public double Lvc
        {
            get { return m_Lvc; }
            set { m_Lvc = value; }
        }

        double m_Lhvc;
        public double Lhvc
        {
            get { return m_Lhvc; }
            set { m_Lhvc = value; }
        }

        /// <summary>
        /// COMETH_Data_Gestion_Regulation_Groupe has its own Type_2nd field. The two are
        /// independent, so setting one leaves the other as it was.
        /// </summary>
        RT_Type_2nd m_Type_2nd;
        public RT_Type_2nd Type_2nd
        {
            get { return m_Type_2nd; }
            set { m_Type_2nd = value; }
        }

        /// <summary>
        /// Pcirculateur and Pcirc_Vc are separate fields, and neither is derived from the other or
        /// from the lengths above.
        /// </summary>
        double m_Pcirculateur;
        public double Pcirculateur
        {
            get { return m_Pcirculateur; }
            set { m_Pcirculateur = value; }
        }

        double m_Umoyen_Vc;
        public double Umoyen_Vc
        {
            get { return m_Umoyen_Vc; }
            set { m_Umoyen_Vc = value; }
        }

        double m_Umoyen_Hvc;
        public double Umoyen_Hvc
        {
            get { return m_Umoyen_Hvc; }
            set { m_Umoyen_Hvc = value; }
        }

        double m_Pcirc_Vc;
        public double Pcirc_Vc
        {
            get { return m_Pcirc_Vc; }
            set { m_Pcirc_Vc = value; }
        }
    }

    /// <summary>
    /// Warm group distribution. Its constructor sets the base name and gives each instance its own
    /// new regulation object, so Gestion_Regulation_Chaud is non-null after construction. Because
    /// the setter accepts any value, including null, that holds only until the property is
    /// reassigned. The members here and those inherited satisfy the
    /// NORBEMEX_Data_Distribution_Groupe_Chaud interface.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe_Chaud : COMETH.COMETH_Data_Distribution_Groupe, RT2012.Extensions.Distribution_Groupe_Chaud.NORBEMEX_Data_Distribution_Groupe_Chaud
    {
        public COMETH_Data_Distribution_Groupe_Chaud()

        {
            // m_Name comes from the input base. Each derived class writes its own fixed text here,
            // and this one uses "distribution_groupe_chaud".
            m_Name = "distribution_groupe_chaud";
            // A fresh object is created per instance, so two groups never share regulation
            // settings unless a caller assigns the same object to both.
            m_Gestion_Regulation_Chaud = new COMETH.COMETH_Data_Gestion_Regulation_Groupe_Chaud();
        }

        COMETH.COMETH_Data_Gestion_Regulation_Groupe_Chaud m_Gestion_Regulation_Chaud;
        public COMETH.COMETH_Data_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud
        {
            get { return m_Gestion_Regulation_Chaud; }
            set { m_Gestion_Regulation_Chaud = value; }
        }

        /// <summary>
        /// The flag and IdBoucheConduit are stored independently. Nothing here keeps
        /// IdBoucheConduit meaningful only when the flag is true, or resets it when the flag is
        /// cleared.
        /// </summary>
        bool m_IsConnectedToBoucheConduit;
        public bool IsConnectedToBoucheConduit
        {
            get { return m_IsConnectedToBoucheConduit; }
            set { m_IsConnectedToBoucheConduit = value; }
        }

        int m_IdBoucheConduit;
        public int IdBoucheConduit
        {
            get { return m_IdBoucheConduit; }
            set { m_IdBoucheConduit = value; }
        }
    }

    /// <summary>
    /// Cold counterpart of the warm group. It implements two NORBEMEX interfaces, sets its own name
    /// and creates its own COMETH_Data_Gestion_Regulation_Groupe_Froid in the constructor.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe_Froid : COMETH.COMETH_Data_Distribution_Groupe, COMETH.NORBEMEX_Distribution_Groupe_Froid, RT2012.Extensions.Distribution_Groupe.NORBEMEX_Data_Distribution_Groupe
    {
        public COMETH_Data_Distribution_Groupe_Froid()

        {
            m_Name = "distribution_groupe_froid";
            // As on the warm side, this object is owned by this instance, and the property setter
            // can later replace it or set it to null.
            m_Gestion_Regulation_Froid = new COMETH.COMETH_Data_Gestion_Regulation_Groupe_Froid();
        }

        COMETH.COMETH_Data_Gestion_Regulation_Groupe_Froid m_Gestion_Regulation_Froid;
        public COMETH.COMETH_Data_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid
        {
            get { return m_Gestion_Regulation_Froid; }
            set { m_Gestion_Regulation_Froid = value; }
        }

        /// <summary>
        /// Read-only view that returns the same object as Gestion_Regulation_Froid, typed as the
        /// interface. It reads the field on each call, so it always follows the latest value set
        /// through Gestion_Regulation_Froid, including null.
        /// </summary>
        public NORBEMEX_Gestion_Regulation_Groupe_Froid IGestion_Regulation_Froid
        {
            get { return m_Gestion_Regulation_Froid; }
        }

        bool m_IsConnectedToBoucheConduit;
        public bool IsConnectedToBoucheConduit
        {
            get { return m_IsConnectedToBoucheConduit; }
            set { m_IsConnectedToBoucheConduit = value; }
        }

        int m_IdBoucheConduit;
        public int IdBoucheConduit
        {
            get { return m_IdBoucheConduit; }
            set { m_IdBoucheConduit = value; }
        }
    }

    /// <summary>
    /// Typed collection of cold groups. The intergroup cold regulation class uses it as its list of
    /// secondary groups, and the empty constructor adds nothing to the base.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe_Froid_Collection : COMETH_Data_Base_Collection<COMETH_Data_Distribution_Groupe_Froid>
    {
        public COMETH_Data_Distribution_Groupe_Froid_Collection()
        {
        }
    }

    /// <summary>
    /// Regulation settings common to the warm and cold group regulation classes. It holds three
    /// enums and five doubles, all stored unchanged and defaulting to zero values.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_Groupe : COMETH.COMETH_Data_Input_Base, COMETH.NORBEMEX_Gestion_Regulation_Groupe
    {
        RT_Type_2nd m_Type_2nd;
        public RT_Type_2nd Type_2nd
        {
            get { return m_Type_2nd; }
            set { m_Type_2nd = value; }
        }

        RT_Gest_Circ_2nd m_Gest_Circ_2nd;
        public RT_Gest_Circ_2nd Gest_Circ_2nd
        {
            get { return m_Gest_Circ_2nd; }
            set { m_Gest_Circ_2nd = value; }
        }

        RT_Mode_Reg_Debit m_Mode_Reg_Debit;
        public RT_Mode_Reg_Debit Mode_Reg_Debit
        {
            get { return m_Mode_Reg_Debit; }
            set { m_Mode_Reg_Debit = value; }
        }

        double m_Q2nd_Resid;
        public double Q2nd_Resid
        {
            get { return m_Q2nd_Resid; }
            set { m_Q2nd_Resid = value; }
        }

        double m_Qnom;
        public double Qnom
        {
            get { return m_Qnom; }
            set { m_Qnom = value; }
        }

        /// <summary>
        /// Delta_Theta_Em_Dim, Theta_Dep_Dim and Theta_Ret_Dim are stored independently. No member
        /// computes one from the others or checks that they agree.
        /// </summary>
        double m_Delta_Theta_Em_Dim;
        public double Delta_Theta_Em_Dim
        {
            get { return m_Delta_Theta_Em_Dim; }
            set { m_Delta_Theta_Em_Dim = value; }
        }

        double m_Theta_Dep_Dim;
        public double Theta_Dep_Dim
        {
            get { return m_Theta_Dep_Dim; }
            set { m_Theta_Dep_Dim = value; }
        }

        double m_Theta_Ret_Dim;
        public double Theta_Ret_Dim
        {
            get { return m_Theta_Ret_Dim; }
            set { m_Theta_Ret_Dim = value; }
        }
    }

    /// <summary>
    /// Warm regulation adds one enum and two doubles to the shared settings and implements
    /// NORBEMEX_Gestion_Regulation_Groupe_Chaud.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_Groupe_Chaud : COMETH.COMETH_Data_Gestion_Regulation_Groupe, COMETH.NORBEMEX_Gestion_Regulation_Groupe_Chaud
    {
        RT_Gest_2nd_Ch m_Gest_2nd_Ch;
        public RT_Gest_2nd_Ch Gest_2nd_Ch
        {
            get { return m_Gest_2nd_Ch; }
            set { m_Gest_2nd_Ch = value; }
        }

        double m_Theta_Ext_Reg_Sup;
        public double Theta_Ext_Reg_Sup
        {
            get { return m_Theta_Ext_Reg_Sup; }
            set { m_Theta_Ext_Reg_Sup = value; }
        }

        double m_Theta_Dep_2nd_Ch_Min;
        public double Theta_Dep_2nd_Ch_Min
        {
            get { return m_Theta_Dep_2nd_Ch_Min; }
            set { m_Theta_Dep_2nd_Ch_Min = value; }
        }
    }

    /// <summary>
    /// Cold regulation adds only Gest_2nd_Fr to the shared settings. This is the object type that
    /// COMETH_Data_Distribution_Groupe_Froid creates and exposes.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_Groupe_Froid : COMETH.COMETH_Data_Gestion_Regulation_Groupe, COMETH.NORBEMEX_Gestion_Regulation_Groupe_Froid
    {
        RT_Gest_2nd_Fr m_Gest_2nd_Fr;
        public RT_Gest_2nd_Fr Gest_2nd_Fr
        {
            get { return m_Gest_2nd_Fr; }
            set { m_Gest_2nd_Fr = value; }
        }
    }

    /// <summary>
    /// Hot water group data held in auto-properties with no logic. nb_bouc and nb_dist_2nd_e are
    /// doubles, so fractional counts are accepted as given. Id_Ballon, Id_Gr, Id_Em and Id_Et are
    /// plain ints that default to 0.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe_ECS : COMETH.COMETH_Data_Input_Base, RT2012.Extensions.Distribution_Groupe_ECS.NORBEMEX_Data_Distribution_Groupe_ECS
    {
        public double nb_bouc { get; set; }
        public double d_int_2nd_e { get; set; }
        public double l_vc_2nd_e { get; set; }
        public double l_hvc_2nd_e { get; set; }
        public double nb_dist_2nd_e { get; set; }
        public double i_ecs { get; set; }
        public double theta_2nd_e { get; set; }
        public int Id_Ballon { get; set; }
        public int Id_Gr { get; set; }
        public int Id_Em { get; set; }
        public int Id_Et { get; set; }
    }

    /// <summary>
    /// Collection of hot water group records. The empty constructor adds nothing to the base
    /// collection.
    /// </summary>
    public class COMETH_Data_Distribution_Groupe_ECS_Collection : COMETH_Data_Base_Collection<COMETH_Data_Distribution_Groupe_ECS>
    {
        public COMETH_Data_Distribution_Groupe_ECS_Collection()
        {
        }
    }
}
