namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface d'une second protection mobile
    /// </summary>
    interface NORBEMEX_Second_Protection_Mobile : NORBEMEX_Protection_Mobile, IObjetBase
    {
        double Tli { get; set; }
        double Tlid { get; set; }
        double Rprot_Occ0 { get; set; }
        /// <summary>
        /// Rprot_Occ0 is a single value while M_Ecl2_Occ is an array.
        /// </summary>
        double[] M_Ecl2_Occ { get; set; }
    }
}
