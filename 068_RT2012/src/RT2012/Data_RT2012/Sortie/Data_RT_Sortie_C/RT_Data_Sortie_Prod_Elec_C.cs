/*
 * Holds annual output values named O_TAC_* and O_Eef_*, plus a Type string; each property reads
 * and writes its own backing field with no checks, and nothing is computed here.
 */
using System;
using System.Runtime.InteropServices;
using RT2012.Sortie;

namespace RT2012.Data_RT2012.Sortie.Data_RT_Sortie_C
{
    /// <summary>
    /// AutoDual exposes a generated class interface to COM clients, which can create the object
    /// through the ProgId string below; the numbers start at 0 and Type starts at null until set.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Prod_Elec_C")]
    public class RT_Data_Sortie_Prod_Elec_C : RT_Data_Sortie_Base
    {
        string m_Type;
        double m_O_TAC_elec_annuel;
        double m_O_TAC_Global_annuel;
        double m_O_Eef_elec_AC_annuel;
        double m_O_Eef_elec_exp_annuel;

        public RT_Data_Sortie_Prod_Elec_C()
            : base()
        {
        }

        public string Type { get => m_Type; set => m_Type = value; }
        public double O_TAC_elec_annuel { get => m_O_TAC_elec_annuel; set => m_O_TAC_elec_annuel = value; }
        public double O_TAC_Global_annuel { get => m_O_TAC_Global_annuel; set => m_O_TAC_Global_annuel = value; }
        public double O_Eef_elec_AC_annuel { get => m_O_Eef_elec_AC_annuel; set => m_O_Eef_elec_AC_annuel = value; }
        public double O_Eef_elec_exp_annuel { get => m_O_Eef_elec_exp_annuel; set => m_O_Eef_elec_exp_annuel = value; }
    }
}
