/*
 * Output type adding one public double, Taux_AN, to RT_Data_Sortie_Base.
 */
namespace RE2020
{
    public class RT_Data_Sortie_Ventilation_Mecanique : RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Ventilation_Mecanique() { }
        ~RT_Data_Sortie_Ventilation_Mecanique() { }

        public double Taux_AN { get; set; }
    }
}
