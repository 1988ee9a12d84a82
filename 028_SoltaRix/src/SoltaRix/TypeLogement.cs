/*
 * Starts at 1, so default(TypeLogement) is 0, which has no field; GetDisplayValue shows it as "0".
 */
namespace SoltaRix
{
    public enum TypeLogement
    {
        [DisplayText("T1")]
        T1 = 1,
        [DisplayText("T2")]
        T2 = 2,
        [DisplayText("T3")]
        T3 = 3,
        [DisplayText("T4")]
        T4 = 4,
        [DisplayText("T5")]
        T5 = 5,
        [DisplayText("T6")]
        T6 = 6,
        [DisplayText("T7")]
        T7 = 7,
    }
}
