using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

namespace RT2012.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// Elevator result values. All of them are plain doubles with no initial value, so an unfilled
    /// result is indistinguishable from one computed as 0.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Ascenseur_C")]
    public class RT_Data_Sortie_Ascenseur_C : RT_Data_Sortie_Base
    {
        
        public RT_Data_Sortie_Ascenseur_C()
        {
          
        }

        /// <summary>
        /// The finalizer is empty and does nothing beyond adding work for the garbage collector.
        /// </summary>
        ~RT_Data_Sortie_Ascenseur_C()
        {            
        }
     
        /// <summary>
        /// Type brut O_Eti : Energie
        /// </summary>
        public double O_Eti { get; set; }

        /// <summary>
        /// Type brut O_Etm : Energie
        /// </summary>
        public double O_Etm { get; set; }

        /// <summary>
        /// Type brut O_Etot : Energie
        /// </summary>
        public double O_Etot { get; set; }

        /// <summary>
        /// Type brut m_O_Cef_asc : Energie
        /// </summary>
        public double m_O_Cef_asc { get; set; }

        /// <summary>
        /// Type brut O_Emoy : Energie
        /// </summary>
        public double O_Emoy { get; set; }
        
        /// <summary>
        /// Type brut O_Tmobh : Energie
        /// </summary>
        public double O_Tmobh { get; set; }

        /// <summary>
        /// Type brut O_Ndem : Energie
        /// </summary>
        public double O_Ndem { get; set; }
    }


}
