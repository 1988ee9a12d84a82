/*
 * Describes one earth-air heat exchanger (puits climatique). It records the count, burial depth,
 * length, inner diameter, wall thickness and conductivity of its buried ducts, plus the soil type.
 * It also records how the exchanger and its bypass are managed and the outdoor temperatures that
 * bound its use in and out of the heating period. All values are stored fields, with no derived
 * results and no checks. RT_Data_Puits_Climatique_Collection keeps these objects and returns them
 * typed by index.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RentaRo.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Ven
{
    #region Données puits climatique
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Puits_Climatique")]
    public class RT_Data_Puits_Climatique : RE2020.RT_Data_Objet_Base
    {
        #region "Variables membres"

        /// <summary>
        /// The duct dimensions are initialised to 0 explicitly. m_n_d and the two temperature
        /// thresholds have no initialiser, even though their attributes give 1, 14 and 18 as Value
        /// strings.
        /// </summary>
        private double m_n_d;
        private double m_Z = 0.0;
        private double m_L = 0.0;
        private double m_d_i = 0.0;

        private double m_e_p = 0.0;
        private double m_Lamda_tube = 0.0;

        private E_Type_Sol m_Type_Sol;
        
        private E_Type_gest_PC m_Type_gest_PC;
     
        protected double m_Theta_ext_arret_PC_hiver;
        protected double m_Theta_ext_arret_PC_ete;

        /// <summary>
        /// A count held as a double. The attribute gives 1 as both default and minimum, and the
        /// setter does not enforce it.
        /// </summary>
        [RentaRo_GroupAttribute("Caractéristiques du(des) conduit(s)")]
        [RentaRo_PropertyAttribute(Title = "Nombre de conduits", Value = "1", Min = "1")]
        [DataMember]
        public double n_d { get { return m_n_d; } set { m_n_d = value; } }

        [RentaRo_PropertyAttribute(Title = "Profondeur d'enfouissement des conduits", Value = "0", Min = "0", Unit = "m")]
        [DataMember]
        public double Z { get { return m_Z; } set { m_Z = value; } }

        [RentaRo_PropertyAttribute(Title = "Longueur du conduit", Value = "0", Min = "0", Unit = "m")]
        [DataMember]
        public double L { get { return m_L; } set { m_L = value; } }

        [RentaRo_PropertyAttribute(Title = "Diamètre intérieur du conduit", Value = "0", Min = "0", Unit = "m")]
        [DataMember]
        public double d_i { get { return m_d_i; } set { m_d_i = value; } }

        [RentaRo_PropertyAttribute(Title = "Epaisseur du conduit", Value = "0", Min = "0", Unit = "m")]
        [DataMember]
        public double e_p { get { return m_e_p; } set { m_e_p = value; } }

        [RentaRo_PropertyAttribute(Title = "Conductivité thermique du conduit", Value = "0", Min = "0", Unit = "W/mK")]
        [DataMember]
        public double Lamda_tube { get { return m_Lamda_tube; } set { m_Lamda_tube = value; } }

        [RentaRo_GroupAttribute("Caractéristiques du sol")]
        [RentaRo_PropertyAttribute(Title = "Type de sol", Value = "0")]
        [DataMember]
        public E_Type_Sol Type_Sol { get { return m_Type_Sol; } set { m_Type_Sol = value; } }

        /// <summary>
        /// Selects how the exchanger and its bypass are run. The two temperatures below are the
        /// outdoor thresholds that go with this management.
        /// </summary>
        [RentaRo_GroupAttribute("Gestion du ByPass du puits climatique")]
        [RentaRo_PropertyAttribute(Title = "Type de gestion du puits climatique et de son ByPass", Value = "0")]
        [DataMember]
        public E_Type_gest_PC Type_gest_PC { get { return m_Type_gest_PC; } set { m_Type_gest_PC = value; } }


        /// <summary>
        /// In the heating period, the title says the exchanger is used while the outdoor
        /// temperature is below this threshold; the attribute default is 14 °C.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température extérieure de consigne au-dessous de laquelle le puits climatique est utilisé en période de chauffage", Value = "14", Unit = "°C")]
        [DataMember]
        public double Theta_ext_arret_PC_hiver { get { return m_Theta_ext_arret_PC_hiver; } set { m_Theta_ext_arret_PC_hiver = value; } }

        /// <summary>
        /// Outside the heating period the comparison reverses: use above this threshold, 18 °C by
        /// the attribute default. With both defaults, 16 °C outdoors is not below 14 and not above
        /// 18, so neither title's condition holds.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température extérieure de consigne au-dessus de laquelle le puits climatique est utilisé hors période de chauffage", Value = "18", Unit = "°C")]
        [DataMember]
        public double Theta_ext_arret_PC_ete { get { return m_Theta_ext_arret_PC_ete; } set { m_Theta_ext_arret_PC_ete = value; } }
        #endregion

        #region "Constructeur/Destructeur"

        public RT_Data_Puits_Climatique()
            : base()
        {

        }

        /// <summary>
        /// Empty finalizer; there is no cleanup.
        /// </summary>
        ~RT_Data_Puits_Climatique()
        {

        }

        #endregion
    }

    #endregion

    #region Collection

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Puits_Climatique_Collection")]
    public class RT_Data_Puits_Climatique_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Puits_Climatique_Collection()
        {
        }

        ~RT_Data_Puits_Climatique_Collection()
        {
        }

        public RT_Data_Puits_Climatique this[int aIndice]
        {
            // Casts the stored element back to the typed class. An out-of-range index, or an
            // element of another type at that index, makes the call throw.
            get { return (RT_Data_Puits_Climatique)List[aIndice]; }
        }

        public void Add(RT_Data_Puits_Climatique aPuitClimatique)
        {
            // Adds with no check of its own, so items come back through the indexer in insertion
            // order.
            List.Add(aPuitClimatique);
        }
    }

    #endregion
}
