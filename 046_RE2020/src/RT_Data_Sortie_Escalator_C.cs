/*
 * Holds two public output values, an array and a double, on top of RT_Data_Sortie_Base.
 */
namespace RE2020
{
    public class RT_Data_Sortie_Escalator_C : RT_Data_Sortie_Base
    {
        public RT_Data_Sortie_Escalator_C() { }
        ~RT_Data_Sortie_Escalator_C() { }

        /// <summary>
        /// Not allocated by the constructor, so it is null until assigned.
        /// </summary>
        public double[] O_Pesc_h { get; set; }

        public double O_Cef_esc { get; set; }
    }
}
