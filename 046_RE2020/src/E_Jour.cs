/*
 * Weekdays numbered Lundi 1 to Dimanche 7, so default(E_Jour), which is 0, names no day.
 */
namespace RE2020
{
    public enum E_Jour
    {
        Lundi = 1,
        Mardi = 2,
        Mercredi = 3,
        Jeudi = 4,
        Vendredi = 5,
        Samedi = 6,
        Dimanche = 7
    }
}
