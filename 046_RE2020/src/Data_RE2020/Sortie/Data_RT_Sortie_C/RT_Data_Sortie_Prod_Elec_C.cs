/*
 * Output record of four annual values plus a free-text Type, registered for COM; AutoDual exposes
 * every public member to both early- and late-bound COM clients.
 */
using System.Runtime.InteropServices;

namespace RE2020.Data_RE2020.Sortie.Data_RT_Sortie_C
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Prod_Elec_C")]
    public class RT_Data_Sortie_Prod_Elec_C : RT_Data_Sortie_Base
    {
        public string Type { get; set; }

        public double O_TAC_elec_annuel { get; set; }
        public double O_TAC_Global_annuel { get; set; }
        public double O_Eef_elec_AC_annuel { get; set; }
        public double O_Eef_elec_exp_annuel { get; set; }

        public RT_Data_Sortie_Prod_Elec_C()
        {

        }
    }
}
