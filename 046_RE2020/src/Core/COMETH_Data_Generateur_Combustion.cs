/*
 * Combustion generator record. It holds an operating temperature range, nominal and intermediate
 * powers and efficiencies, auxiliary and standby powers, pilot absorption, fuel kinds and
 * cogeneration settings. The constructor tags it "generateur_a_combustion", and subclasses that
 * leave their constructor empty keep that tag. An optional cogeneration module sits in one field,
 * exposed both as its concrete type with a setter and as a read-only NORBEMEX_Module_Cogeneration.
 * Id_Saisonnier_ECS is routed to the base property rather than stored here.
 */
using RE2020.Core.Engine;
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Combustion : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // membres privés
        // ------------------------------------------------------------------
        private double m_P_abs_veilleuse;

        /// <summary>
        /// Null until Module_Cogeneration is set. Both accessors below return this same field, so
        /// null means no module is attached.
        /// </summary>
        private COMETH_Data_Module_Cogeneration m_Module_Cogeneration;

        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Combustion()
        {
            m_Name = "generateur_a_combustion";
            // les membres initialisés avec le constructeur par défaut
            m_Module_Cogeneration = null;
        }

        /// <summary>
        /// Read-only interface view of the same field. Assigning through Module_Cogeneration is the
        /// only way shown to change what it returns.
        /// </summary>
        public NORBEMEX_Module_Cogeneration IModule_Cogeneration
        {
            get
            {
                return m_Module_Cogeneration;
            }
        }

        public COMETH_Data_Module_Cogeneration Module_Cogeneration
        {
            get
            {
                return m_Module_Cogeneration;
            }
            // Accepts null, which detaches the module for both accessors.
            set
            {
                m_Module_Cogeneration = value;
            }
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double Theta_Fonc_Min { get; set; }
        public double Theta_Fonc_Max { get; set; }

        public E_Mode_Generateur_Combustion Generateur { get; set; }

        public double W_aux_nom { get; set; }
        public double W_veille { get; set; }
        public double Pn { get; set; }
        public double R_pn { get; set; }
        public double Pint { get; set; }
        public double R_Pint { get; set; }
        public double Q_po_30 { get; set; }
        public double PCSI { get; set; }
        public double Fmaj { get; set; }
        public double P_Qp_g { get; set; }
        public double P_Qp_g_fonc { get; set; }
        /// <summary>
        /// Plain pass-through to m_P_abs_veilleuse, with no validation or conversion on get or set.
        /// </summary>
        public double P_abs_veilleuse
        {
            get { return m_P_abs_veilleuse; }
            set { m_P_abs_veilleuse = value; }
        }
        /// <summary>
        /// Stored on its own and not tied to whether Module_Cogeneration is null, so callers must
        /// set both for them to agree.
        /// </summary>
        public RT_Oui_Non Is_Cogeneration { get; set; }
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        public double Pn_th_coge { get; set; }
        public double R_activ_Prelec { get; set; }
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }
        public E_Combustible_Gaz Combustible_Gaz { get; set; }

        /// <summary>
        /// Forwards to the base Id_Saisonnier_ECS, so code holding the base type sees the same value.
        /// </summary>
        public new E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        {
            // Nothing is stored here, so the base default Annuel applies, and a write through
            // either type changes the one shared value.
            get { return base.Id_Saisonnier_ECS; }
            set { base.Id_Saisonnier_ECS = value; }
        }
    }
}
