using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RE2020.Entree.Gen;
using RE2020.Extensions.Enums;
using RentaRo;

namespace RE2020.Entree.Bat
{   
    /// <summary>
    /// Thermal inertia of a group at three time scales: daily, sequential and annual. The q, s and
    /// a in Amq_surf/Cmq_surf, Ams_surf/Cms_surf and Ama_surf/Cma_surf follow those three groups.
    /// Each scale has a type plus an exchange surface and a heat capacity, both per m² of the
    /// group's useful area SU. Example: Cmq_surf of 150 kJ/(K.m2) on an SU of 200 m² gives 30000
    /// kJ/K.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Inertie")]
    public class RT_Data_Inertie:RT_Data_Objet_Base
    {
        /// <summary>
        /// The type attributes declare defaults of 0 for daily and 1 for sequential and annual;
        /// this constructor assigns none of them.
        /// </summary>
        public RT_Data_Inertie():base()
        {
        }

        ~RT_Data_Inertie()
        {
        }

        // Inertie quotidienne
        /// <summary>
        /// Type d'inertie quotidienne 
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Inertie quotidienne")]
        [RentaRo_PropertyAttribute(Title = "Inertie quotidienne",Value = "0")]
        public E_Inertie_Quotidienne Type_Inertie_Quotidienne { get; set; }

        /// <summary>
        /// Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe", Min = "0", Value = "0", Unit = "m²/m²SU")]
        public double Amq_surf { get; set; }

        /// <summary>
        /// Capacité thermique du groupe ramenée à la surface utile du groupe
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe", Min = "0", Value = "0", Unit = "kJ/(K.m2)")]
        public double Cmq_surf { get; set; }

        // Inertie séquentielle
        /// <summary>
        /// Type d'inertie séquentielle 
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Inertie sequentielle")]
        [RentaRo_PropertyAttribute(Title = "Inertie sequentielle", Value = "1")]
        public E_Inertie_Sequentielle Type_Inertie_Sequentielle { get; set; }

 
        /// <summary>
        /// Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe pour l’inertie séquentielle
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie sequetielle", Min = "0", Value = "0", Unit = "m²/m²SU")]
        public double Ams_surf { get; set; }

        /// <summary>
        /// Capacité thermique du groupe ramenée à la surface utile du groupe pour l’inertie séquentielle
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Capacité thermique sequentielle du groupe ramenée à la surface utile du groupe", Min = "0", Value = "0", Unit = "kJ/(K.m2)")]
        public double Cms_surf { get; set; }

        // Inertie annuelle
        /// <summary>
        /// Type d'inertie annuelle du groupe
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Inertie annuelle")]
        [RentaRo_PropertyAttribute(Title = "Inertie annuelle", Value = "1")]
        public E_Inertie_Annuelle Type_Inertie_Annuelle { get; set; }

        /// <summary>
        /// Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe (annuel)
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie annuelle",Min = "0", Value = "0", Unit = "m²/m²SU")]
        public double Ama_surf { get; set; }

        /// <summary>
        /// Capacité thermique du groupe ramenée à la surface utile du groupe (annuel)
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Capacité thermique annuelle du groupe ramenée à la surface utile du groupe", Min = "0", Value = "0",Unit = "kJ/(K.m2)")]
        public double Cma_surf { get; set; }
    }
}
