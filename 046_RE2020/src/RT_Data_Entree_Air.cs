/*
 * Holds the input data for one air inlet. It stores the inlet type, its module, the flow
 * attenuation R_f of the self-regulating system, and the two pressures at which its behaviour
 * changes, together with the module reached at each. Each property reads and writes its own
 * private field with no check, so the Min and Max bounds in the attributes are not enforced here.
 */
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Description d'une entrée d'air.
	/// </summary>
	public class RT_Data_Entree_Air : RT_Data_Objet_Base
	{
        #region membres

        private E_Type_entree_air m_Type_entree_air;
        /// <summary>
        /// Delta_P1, Delta_P2 and R_f start at the same numbers as their attribute Value (20 Pa, 20
        /// Pa and 1), so a new instance matches those screen defaults. The type and the three
        /// modules start at zero or at the zero enum member.
        /// </summary>
        private double m_Delta_P1 = 20.0;
        private double m_Delta_P2 = 20.0;
        private double m_Module_1;
        private double m_Module_2;
        private double m_Module;
        private double m_R_f = 1.0;

        #endregion membres

        #region property

        /// <summary>
		/// Option principale pour choisir l'entrée d'air
		/// </summary>
		[DataMember]
        [RentaRo_Property(Title = "Choix de l'entrée d'air", Value = "0")]
        public E_Type_entree_air Type_entree_air
        {
            get
            {
                return m_Type_entree_air;
            }

            set
            {
                m_Type_entree_air = value;
            }
        }
        [RentaRo_Group("Caractéristique")]
        [DataMember]
        [RentaRo_Property(Title = "Module de l’entrée d’air", Value = "0", Min = "0")]
        public double Module
        {
            get
            {
                return m_Module;
            }

            set
            {
                m_Module = value;
            }
        }
		/// <summary>
		/// R_f is bounded 0 to 1 by its attribute and starts at 1. The setter still stores any
		/// number, including values outside that range.
		/// </summary>
		[DataMember]
        [RentaRo_Property(Title = "Atténuation du débit du système auto-regulation", Value = "1", Min = "0", Max = "1")]
        public double R_f
        {
            get
            {
                return m_R_f;
            }

            set
            {
                m_R_f = value;
            }
        }

        /// <summary>
        /// By their Titles, Delta_P1_AR is where self-regulation starts and Delta_P2_AR is where it
        /// ends. Both start at 20 Pa.
        /// </summary>
        [RentaRo_Group("Pressions de changement de comportement")]
        [DataMember]
        [RentaRo_Property(Title = "Pression de début d'auto-régulation", Value = "20", Unit = "Pa", Min = "0")]
        public double Delta_P1_AR
        {
            get
            {
                return m_Delta_P1;
            }

            set
            {
                m_Delta_P1 = value;
            }
        }
        [DataMember]
        [RentaRo_Property(Title = "Pression de fin d'auto-régulation", Value = "20", Unit = "Pa", Min = "0")]
        public double Delta_P2_AR
        {
            get
            {
                return m_Delta_P2;
            }

            set
            {
                m_Delta_P2 = value;
            }
        }
        /// <summary>
        /// Module_1 pairs with Delta_P1_AR and Module_2 with Delta_P2_AR, per their Titles. Both
        /// carry m3/h, while Module itself has no Unit.
        /// </summary>
        [RentaRo_Group("Débit")]
        [DataMember]
        [RentaRo_Property(Title = "Module au premier changement de comportement (Delta_P1)", Value = "0", Unit = "m3/h")]
        public double Module_1
        {
            get
            {
                return m_Module_1;
            }

            set
            {
                m_Module_1 = value;
            }
        }
        [DataMember]
        [RentaRo_Property(Title = "Module au second changement de comportement (Delta_P2)", Value = "0", Unit = "m3/h")]
        public double Module_2
        {
            get
            {
                return m_Module_2;
            }

            set
            {
                m_Module_2 = value;
            }
        }
        #endregion

        #region constructeurs/ destructeurs
        public RT_Data_Entree_Air()
		{
        }

		~RT_Data_Entree_Air()
		{
        }
        #endregion
    }
}
