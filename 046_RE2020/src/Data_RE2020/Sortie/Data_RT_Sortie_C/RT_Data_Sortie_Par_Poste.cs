/*
 * Output record that pairs one consumption-post type with its numeric value, and is exposed to COM
 * under the ProgId below.
 */
using System.Runtime.InteropServices;

namespace RE2020.Data_RE2020.Sortie.Data_RT_Sortie_C
{

    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Energies")]
    public class RT_Data_Sortie_Par_Poste : RT_Data_Sortie_Base
    {
        public Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation Type { get; set; }

        public double Valeur { get; set; }

        public RT_Data_Sortie_Par_Poste()
        {

        }
    }
}
