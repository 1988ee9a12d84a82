/*
 * Holds the characteristics of one air inlet. These are its type, its module, a flow attenuation
 * factor for self-regulation, and the two pressures where its behaviour changes, along with the
 * module at each of those pressures. The values sit in backing fields with no checks or
 * calculations. Three of the fields have initialisers that match their attribute defaults.
 * RT_Data_Entree_Air_Collection keeps inlets in insertion order and returns them typed.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RentaRo.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Entree.Emi;

namespace RE2020.Entree.Ven
{
    #region Données entree_air

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Entree_Air")]
    public class RT_Data_Entree_Air : RE2020.RT_Data_Objet_Base
    {
        #region "Variables membres"

        /// <summary>
        /// m_Delta_P1, m_Delta_P2 and m_R_f are initialised to 20, 20 and 1, the same figures as
        /// their attributes' Value strings. The other fields have no initialiser.
        /// </summary>
        private E_Type_entree_air m_Type_entree_air;
        private double m_Module_1;
        private double m_Module_2;
        private double m_Module;
        /// <summary>
        /// Both pressures start equal at 20 Pa, so until one of them is set, the start and end of
        /// self-regulation fall at the same pressure.
        /// </summary>
        private double m_Delta_P1 = 20.0;
        private double m_Delta_P2 = 20.0;
        private double m_R_f = 1.0;

        [RentaRo_PropertyAttribute(Title = "Choix de l'entrée d'air", Value = "0")]
        [DataMember]
        public E_Type_entree_air Type_entree_air
        {
            get { return m_Type_entree_air; }
            set { m_Type_entree_air = value; }
        }

        [RentaRo_GroupAttribute("Caractéristique")]
        [RentaRo_PropertyAttribute(Title = "Module de l’entrée d’air", Value = "0", Min = "0")]
        [DataMember]
        public double Module { get { return m_Module; } set { m_Module = value; } }

        /// <summary>
        /// The declared range is 0 to 1 with a default of 1. The setter does not clamp, so a value
        /// outside that range is stored as given.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Atténuation du débit du système auto-regulation", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public double R_f { get { return m_R_f; } set { m_R_f = value; } }

        [RentaRo_GroupAttribute("Pressions de changement de comportement")]
        [RentaRo_PropertyAttribute(Title = "Pression de début d'auto-régulation", Value = "20", Min = "0", Unit = "Pa")]
        [DataMember]
        public double Delta_P1_AR { get { return m_Delta_P1; } set { m_Delta_P1 = value; } }

        [RentaRo_PropertyAttribute(Title = "Pression de fin d'auto-régulation", Value = "20", Min = "0", Unit = "Pa")]
        [DataMember]
        public double Delta_P2_AR { get { return m_Delta_P2; } set { m_Delta_P2 = value; } }

        /// <summary>
        /// Module_1 is the module at Delta_P1_AR and Module_2 the module at Delta_P2_AR. Unlike
        /// Module, neither declares a Min.
        /// </summary>
        [RentaRo_GroupAttribute("Débit")]
        [RentaRo_PropertyAttribute(Title = "Module au premier changement de comportement (Delta_P1)", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Module_1 { get { return m_Module_1; } set { m_Module_1 = value; } }

        [RentaRo_PropertyAttribute(Title = "Module au second changement de comportement (Delta_P2)", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Module_2 { get { return m_Module_2; } set { m_Module_2 = value; } }

        #endregion

        #region "Constructeur/Destructeur"

        public RT_Data_Entree_Air()
            : base()
        {

        }

        ~RT_Data_Entree_Air()
        {

        }

        #endregion
    }

    #endregion

    #region Collection

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Entree_Air_Collection")]
    public class RT_Data_Entree_Air_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Entree_Air_Collection()
        {
        }

        ~RT_Data_Entree_Air_Collection()
        {
        }

        public RT_Data_Entree_Air this[int aIndice]
        {
            // Casts the stored element back to the typed class. An out-of-range index, or an
            // element of another type at that index, makes the call throw.
            get { return (RT_Data_Entree_Air)List[aIndice]; }
        }

        public void Add(RT_Data_Entree_Air aEntreeAir)
        {
            // Adds with no check of its own, so items come back through the indexer in insertion
            // order.
            List.Add(aEntreeAir);
        }
    }

    #endregion
}
