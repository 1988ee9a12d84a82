using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Jours de la semaine
    /// </summary>
    public enum E_Jour
    {
        /// <summary>
        /// Days of the week, Monday = 1 to Sunday = 7. This is not DayOfWeek, where Sunday is 0.
        /// </summary>
        Lundi = 1,
        Mardi = 2,
        Mercredi = 3,
        Jeudi = 4,
        Vendredi = 5,
        Samedi = 6,
        Dimanche = 7
    }
}
