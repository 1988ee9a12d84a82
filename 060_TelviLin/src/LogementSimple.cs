namespace TelviLin
{
    /// <summary>
    /// One dwelling type of the building, as a row of the building grid: type (T1 to T7), wet
    /// rooms, number of dwellings and the Aquacosy tank chosen ("100L", "200L" or "").
    /// </summary>
    public class LogementSimple
    {
        public string typeHabitation = "";
        public int nbSdb;
        public int nbWc;
        public int nbSalleEau;
        public int nbSdbWc;
        public int nbLogements;
        public string aquacosy = "";

        /// <summary>
        /// The dwelling code the vent scripts read: rooms, bathrooms with WC, bathrooms, WCs, e.g.
        /// a T3 with one bathroom and one WC gives "3011"; empty while no type is chosen.
        /// </summary>
        public string code
        {
            get
            {
                if (typeHabitation == null || typeHabitation.Length < 2)
                    return string.Empty;
                return typeHabitation.Substring(1) + nbSdbWc + nbSdb + nbWc;
            }
        }
    }
}
