using System;


using RT2012.Entree.Bat;

using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Bat
{
    /// <summary>
    /// Thermal inertia of a group at three time scales: daily, sequential and annual. Each scale
    /// has a type plus a surface and a capacity per m² of useful area.
    /// </summary>
    [ProgId("RT2012.Entree.Bat.RT_Data_Inertie")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Inertie : RT2012.RT_Data_Objet_Base
    {
        public RT_Data_Inertie() {}
        ~RT_Data_Inertie() {}
        

        #region Inertie Q
            /// <summary>
            /// Fouranit le type d'inertie quotidienne : 1 -VL ; 2 -MO ; 3 - LO 
            /// </summary>
            [RentaRo.RentaRo_Group("Inertie quotidienne"), DataMember, RentaRo.RentaRo_Property(Title="Inertie quotidienne",  Value = "0")]
            public E_Inertie_Quotidienne Type_Inertie_Quotidienne { get; set; }
            /// <summary>
            /// Fournit et détermine le Amq_surf en m²/m²SU
            /// </summary>
            [DataMember, RentaRo.RentaRo_Property(Title="Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe", Unit="m²/m²SU", Value = "0", Min = "0")]
            public Double Amq_surf { get; set; }

            /// <summary>
            /// Fournit et détermine le Cmq_surf en KJ/(K.m²)
            /// </summary>
            [DataMember , RentaRo.RentaRo_Property(Title="Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe", Unit="kJ/(K.m2)", Value = "0", Min = "0")]
            public Double Cmq_surf { get; set; }

        #endregion

        #region Inertie S
            /// <summary>
            /// Fouranit le type d'inertie sequentielle : VL ; MO ; LO 
            /// </summary>
            [RentaRo.RentaRo_Group("Inertie sequentielle"), DataMember, RentaRo.RentaRo_Property(Title = "Inertie sequentielle", Value = "1")]
            public E_Inertie_Sequentielle Type_Inertie_Sequentielle { get; set; }
        
            /// <summary>
            /// Fournit et détermine le Ams_surf en m²/m²SU
            /// </summary>   
            [DataMember, RentaRo.RentaRo_Property(Title="Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie sequetielle", Unit="m²/m²SU", Value = "0", Min = "0")]
            public Double Ams_surf { get; set; }

            /// <summary>
            /// Fournit et détermine le Cms_surf en KJ/(K.m²)
            /// </summary>   
            [DataMember, RentaRo.RentaRo_Property(Title="Capacité thermique sequentielle du groupe ramenée à la surface utile du groupe", Unit="kJ/(K.m2)", Value = "0", Min = "0")]
            public Double Cms_surf { get; set; }
        #endregion

        #region Inertie A
            /// <summary>
            /// Fouranit le type d'inertie annuelle : VL ; MO ; LO 
            /// </summary>
            [RentaRo.RentaRo_Group("Inertie annuelle"), DataMember, RentaRo.RentaRo_Property(Title = "Inertie annuelle", Value = "1")]
            public E_Inertie_Annuelle Type_Inertie_Annuelle { get; set; }

            /// <summary>
            /// Fournit et détermine le Ama_surf en m²/m²SU
            /// </summary>  
            [DataMember, RentaRo.RentaRo_Property(Title="Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie annuelle", Unit="m²/m²SU", Value = "0", Min = "0")]
            public Double Ama_surf { get; set; }

            /// <summary>
            /// Fournit et détermine le Cma_surf en KJ/(K.m²)
            /// </summary>  
            [DataMember, RentaRo.RentaRo_Property(Title="Capacité thermique annuelle du groupe ramenée à la surface utile du groupe", Unit="kJ/(K.m2)", Value = "0", Min = "0")]
            public Double Cma_surf { get; set; }
        #endregion
    }
}
