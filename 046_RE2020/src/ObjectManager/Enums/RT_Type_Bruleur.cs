namespace RE2020.ObjectManager.Enums
{
    ///<summary>
    ///RT_Type_Bruleur: type énumeration.
    ///</summary>
    internal enum RT_Type_Bruleur
    {
        /// <summary>
        /// Atmospherique is 0, so it is what an unset field holds.
        /// </summary>
        Atmospherique = 0,

        Air_pulse = 1
    }
}
