// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_Intergroupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

namespace COMETH
{
    /// <summary>
    /// Primary-network fields shared by the warm and cold intergroup classes. Every property is a
    /// plain get/set over its own field with no validation or derived values.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe : COMETH.COMETH_Data_Input_Base, RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Distribution_Intergroupe
    {
        double m_Lvc_Prim;
        public double Lvc_Prim
        {
            get { return m_Lvc_Prim; }
            set { m_Lvc_Prim = value; }
        }

        double m_Lhvc_Prim;
        public double Lhvc_Prim
        {
            get { return m_Lhvc_Prim; }
            set { m_Lhvc_Prim = value; }
        }

        RT_Type_2nd m_Type_Prim;
        public RT_Type_2nd Type_Prim
        {
            get { return m_Type_Prim; }
            set { m_Type_Prim = value; }
        }

        /// <summary>
        /// Fonction_Prim and Type_Prim here are separate from the fields of the same names on the
        /// regulation objects. Only Create_HydrauliqueSansPertes sets both sides together.
        /// </summary>
        E_Fonction_Prim m_Fonction_Prim;
        public E_Fonction_Prim Fonction_Prim
        {
            get { return m_Fonction_Prim; }
            set { m_Fonction_Prim = value; }
        }

        double m_Pcirc_Prim;
        public double Pcirc_Prim
        {
            get { return m_Pcirc_Prim; }
            set { m_Pcirc_Prim = value; }
        }

        double m_Umoyen_Vc_Prim;
        public double Umoyen_Vc_Prim
        {
            get { return m_Umoyen_Vc_Prim; }
            set { m_Umoyen_Vc_Prim = value; }
        }

        double m_Umoyen_Hvc_Prim;
        public double Umoyen_Hvc_Prim
        {
            get { return m_Umoyen_Hvc_Prim; }
            set { m_Umoyen_Hvc_Prim = value; }
        }

        double m_Pcirc_Vc;
        public double Pcirc_Vc
        {
            get { return m_Pcirc_Vc; }
            set { m_Pcirc_Vc = value; }
        }

        int m_Id_Et;
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }
    }

    /// <summary>
    /// Warm intergroup distribution. The constructor names it and creates its regulation object,
    /// which in turn owns the list of warm groups fed by this primary network.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_Chaud : COMETH.COMETH_Data_Distribution_Intergroupe, RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Distribution_Intergroupe_Chaud, RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Distribution_Intergroupe_Chaud
    {
        public COMETH_Data_Distribution_Intergroupe_Chaud()
            : base()
        {
            m_Name = "distribution_intergroupe_chaud";
            // The field is declared as the interface but starts as the concrete COMETH class.
            // Create_HydrauliqueSansPertes relies on that concrete type.
            m_Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
        }

        NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud m_Ges_Reg_Primaire_Chaud;
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
        {
            get { return m_Ges_Reg_Primaire_Chaud; }
            set { m_Ges_Reg_Primaire_Chaud = value; }
        }

        /// <summary>
        /// The getter wraps the current regulation object in a new COMETH_Data_Serialisable on
        /// every read. The setter unwraps value.Element back into the field, so it needs a non-null
        /// wrapper.
        /// </summary>
        public COMETH_Data_Serialisable<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud> Ges_Reg_Primaire_Chaud_DTO
        {
            get { return new COMETH_Data_Serialisable<NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud>(m_Ges_Reg_Primaire_Chaud); }
            set { m_Ges_Reg_Primaire_Chaud = value.Element; }
        }

        /// <summary>
        /// Sets the primary function to Reseau_Intergroupe_Chaud and the type to
        /// Reseau_Distribution_Hydraulique, first on this object and then on its regulation object,
        /// so both sides agree. The as-cast needs the field to still hold a
        /// COMETH_Data_Gestion_Regulation_Intergroupe_Chaud. If another implementation or null was
        /// assigned through the property, the cast yields null and the assignment throws
        /// NullReferenceException.
        /// </summary>
        public void Create_HydrauliqueSansPertes()
        {
            Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;

            (m_Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud).Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            (m_Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud).Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
        }
    }

    /// <summary>
    /// Elements are typed by the interface, so any NORBEMEX_Data_Distribution_Intergroupe_Chaud
    /// implementation can be stored, not only the COMETH class.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_Chaud_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Intergroupe_Chaud>
    {
        public COMETH_Data_Distribution_Intergroupe_Chaud_Collection()
        {
        }
    }

    /// <summary>
    /// Cold intergroup distribution. Unlike the warm side, its regulation field is held as the
    /// concrete COMETH type, so no cast is needed to reach its members.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_Froid : COMETH.COMETH_Data_Distribution_Intergroupe, COMETH.NORBEMEX_Distribution_Intergroupe_Froid
    {
        public COMETH_Data_Distribution_Intergroupe_Froid()
            : base()
        {
            m_Name = "distribution_intergroupe_froid";
            m_Ges_Reg_Primaire_Froid = new COMETH_Data_Gestion_Regulation_Intergroupe_Froid();
        }

        COMETH_Data_Gestion_Regulation_Intergroupe_Froid m_Ges_Reg_Primaire_Froid;
        public COMETH_Data_Gestion_Regulation_Intergroupe_Froid Ges_Reg_Primaire_Froid
        {
            get { return m_Ges_Reg_Primaire_Froid; }
            set { m_Ges_Reg_Primaire_Froid = value; }
        }

        /// <summary>
        /// Interface-typed view of the same object as Ges_Reg_Primaire_Froid. It is read fresh on
        /// each access, so it tracks later assignments.
        /// </summary>
        public NORBEMEX_Gestion_Regulation_Intergroupe_Froid IGes_Reg_Primaire_Froid
        {
            get { return m_Ges_Reg_Primaire_Froid; }
        }
    }

    /// <summary>
    /// Collection of cold intergroup records with an empty constructor.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_Froid_Collection : COMETH_Data_Base_Collection<COMETH_Data_Distribution_Intergroupe_Froid>
    {
        public COMETH_Data_Distribution_Intergroupe_Froid_Collection()
        {
        }
    }

    /// <summary>
    /// Primary regulation fields shared by the warm and cold intergroup regulation classes.
    /// Gest_Circ_Prim reuses the RT_Gest_Circ_2nd enum type.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_Intergroupe : COMETH.COMETH_Data_Input_Base
    {
        RT_Type_2nd m_Type_Prim;
        public RT_Type_2nd Type_Prim
        {
            get { return m_Type_Prim; }
            set { m_Type_Prim = value; }
        }

        E_Fonction_Prim m_Fonction_Prim;
        public E_Fonction_Prim Fonction_Prim
        {
            get { return m_Fonction_Prim; }
            set { m_Fonction_Prim = value; }
        }

        RT_Gest_Circ_2nd m_Gest_Circ_Prim;
        public RT_Gest_Circ_2nd Gest_Circ_Prim
        {
            get { return m_Gest_Circ_Prim; }
            set { m_Gest_Circ_Prim = value; }
        }
    }

    /// <summary>
    /// Warm primary regulation, which also owns the warm groups it serves. The list is created in
    /// the constructor, so it starts empty rather than null, but the setters can replace it with
    /// anything, including null.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_Intergroupe_Chaud : COMETH.COMETH_Data_Gestion_Regulation_Intergroupe, RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud
    {
        public COMETH_Data_Gestion_Regulation_Intergroupe_Chaud()
            : base()
        {
            m_Dist_Second_Chaud_Collection = new List<NORBEMEX_Data_Distribution_Groupe_Chaud>();
        }

        List<NORBEMEX_Data_Distribution_Groupe_Chaud> m_Dist_Second_Chaud_Collection;
        public List<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection
        {
            get { return m_Dist_Second_Chaud_Collection; }
            set { m_Dist_Second_Chaud_Collection = value; }
        }

        /// <summary>
        /// Each read builds a new COMETH_Data_Base_Collection from the current list. Each write
        /// replaces the backing list with the assigned collection.
        /// </summary>
        public COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection_DTO
        {
            get { return new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_Chaud>(m_Dist_Second_Chaud_Collection); }
            set { m_Dist_Second_Chaud_Collection = value; }
        }

        /// <summary>
        /// Copies the current element references into a new list on every access and returns that
        /// list's enumerator. Changing the stored collection afterwards therefore does not disturb
        /// an enumeration already in progress. For example, a stored list of three groups yields an
        /// enumerator over three items, and a null list yields an enumerator over zero items. Each
        /// read returns a new enumerator positioned before the first element.
        /// </summary>
        public IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator
        {
            get { 
                List<NORBEMEX_Data_Distribution_Groupe_Chaud> dist_second_chaud = new List<NORBEMEX_Data_Distribution_Groupe_Chaud>();
                // The null guard matters because the public setter can clear the list, and a null
                // list then yields an empty enumerator instead of throwing.
                if (m_Dist_Second_Chaud_Collection != null)
                {
                    for (int i = 0; i < m_Dist_Second_Chaud_Collection.Count; i++)
                    {
                        dist_second_chaud.Add(m_Dist_Second_Chaud_Collection[i]);
                    }
                }
                return dist_second_chaud.GetEnumerator();
            }
        }
    }

    public class COMETH_Data_Gestion_Regulation_Intergroupe_Froid : COMETH.COMETH_Data_Gestion_Regulation_Intergroupe, COMETH.NORBEMEX_Gestion_Regulation_Intergroupe_Froid
    {
        public COMETH_Data_Gestion_Regulation_Intergroupe_Froid()
            : base()
        {
            // The list starts as an empty typed collection of cold groups, so enumeration works
            // before any group is added.
            m_Dist_Second_Froid_Collection = new COMETH_Data_Distribution_Groupe_Froid_Collection();
        }

        COMETH_Data_Distribution_Groupe_Froid_Collection m_Dist_Second_Froid_Collection;
        public COMETH_Data_Distribution_Groupe_Froid_Collection Dist_Second_Froid_Collection
        {
            get { return m_Dist_Second_Froid_Collection; }
            set { m_Dist_Second_Froid_Collection = value; }
        }

        /// <summary>
        /// Works like the warm iterator, copying references into a fresh list on each read. Each
        /// COMETH_Data_Distribution_Groupe_Froid is added as its NORBEMEX_Distribution_Groupe_Froid
        /// interface, and a null collection gives an empty enumerator.
        /// </summary>
        public IEnumerator<NORBEMEX_Distribution_Groupe_Froid> IDist_Second_Froid_iterator
        {
            get
            {
                List<NORBEMEX_Distribution_Groupe_Froid> dist_second_froid = new List<NORBEMEX_Distribution_Groupe_Froid>();
                if (m_Dist_Second_Froid_Collection != null)
                {
                    for (int i = 0; i < m_Dist_Second_Froid_Collection.Count; i++)
                    {
                        dist_second_froid.Add(m_Dist_Second_Froid_Collection[i]);
                    }
                }
                return dist_second_froid.GetEnumerator();
            }
        }
    }

    /// <summary>
    /// Hot water intergroup data that implements two NORBEMEX interfaces. It holds the list of hot
    /// water groups it serves plus primary loop values, stored unchanged.
    /// </summary>
    public class COMETH_Data_Distribution_Intergroupe_ECS : COMETH.COMETH_Data_Input_Base, RT2012.Extensions.Distribution_Intergroupe_ECS.NORBEMEX_Data_Distribution_Intergroupe_ECS, RT2012.Extensions.Distribution_Intergroupe_ECS.NORBEMEX_Distribution_Intergroupe_ECS
    {
        public COMETH_Data_Distribution_Intergroupe_ECS()
            : base()
        {
            m_Name = "distribution_intergroupe_ecs";

            // The list starts empty, so the DTO getter and callers see an empty list rather than
            // null until it is replaced.
            m_Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
        }

        List<NORBEMEX_Data_Distribution_Groupe_ECS> m_Dist_Second_ECS_Collection;
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection
        {
            get { return m_Dist_Second_ECS_Collection; }
            set { m_Dist_Second_ECS_Collection = value; }
        }

        /// <summary>
        /// As on the warm regulation class, every read builds a new collection from the list, and
        /// every write replaces the backing list.
        /// </summary>
        public COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection_DTO
        {
            get { return new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS>(m_Dist_Second_ECS_Collection); }
            set { m_Dist_Second_ECS_Collection = value; }
        }

        double m_l_vc_prim_bcl_e;
        public double l_vc_prim_bcl_e
        {
            get { return m_l_vc_prim_bcl_e; }
            set { m_l_vc_prim_bcl_e = value; }
        }

        double m_l_hvc_prim_bcl_e;
        public double l_hvc_prim_bcl_e
        {
            get { return m_l_hvc_prim_bcl_e; }
            set { m_l_hvc_prim_bcl_e = value; }
        }

        double m_l_vc_prim_trac_e;
        public double l_vc_prim_trac_e
        {
            get { return m_l_vc_prim_trac_e; }
            set { m_l_vc_prim_trac_e = value; }
        }

        double m_l_hvc_prim_trac_e;
        public double l_hvc_prim_trac_e
        {
            get { return m_l_hvc_prim_trac_e; }
            set { m_l_hvc_prim_trac_e = value; }
        }

        double m_u_prim_e;
        public double u_prim_e
        {
            get { return m_u_prim_e; }
            set { m_u_prim_e = value; }
        }

        /// <summary>
        /// Stored as an int rather than a bool, and nothing here restricts it to particular values.
        /// </summary>
        int m_is_rechauf_prim_e;
        public int is_rechauf_prim_e
        {
            get { return m_is_rechauf_prim_e; }
            set { m_is_rechauf_prim_e = value; }
        }

        /// <summary>
        /// type_reseau_primaire_e and type_gest_circ_prim_e hold raw ints rather than enums. No
        /// member here checks or converts them.
        /// </summary>
        int m_type_reseau_primaire_e;
        public int type_reseau_primaire_e
        {
            get { return m_type_reseau_primaire_e; }
            set { m_type_reseau_primaire_e = value; }
        }

        int m_type_gest_circ_prim_e;
        public int type_gest_circ_prim_e
        {
            get { return m_type_gest_circ_prim_e; }
            set { m_type_gest_circ_prim_e = value; }
        }

        double m_p_circ_prim_e;
        public double p_circ_prim_e
        {
            get { return m_p_circ_prim_e; }
            set { m_p_circ_prim_e = value; }
        }

        int m_Id_Et;
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }
    }

    public class COMETH_Data_Distribution_Intergroupe_ECS_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Intergroupe_ECS>
    {
        public COMETH_Data_Distribution_Intergroupe_ECS_Collection()
        {
        }
    }
}
