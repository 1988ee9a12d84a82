/*
 * Carries a single value, Taux_AN, in a COM-visible class derived from RT_Data_Sortie_Base; its
 * constructor and finalizer do nothing.
 */
using System.Runtime.InteropServices;

namespace RT2012.Sortie.RT_Data_Sortie_C
{
    [
     ClassInterface(ClassInterfaceType.AutoDual),
     ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Ventilation_Mecanique")
    ]
    public class RT_Data_Sortie_Ventilation_Mecanique: RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Ventilation_Mecanique()
        {

        }
        ~RT_Data_Sortie_Ventilation_Mecanique()
        {

        }

        public double Taux_AN { get; set; }
    }
}
