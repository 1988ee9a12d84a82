namespace RE2020.ObjectManager.Enums
{
    ///<summary>
    ///RT_Manuel_Automatique: type énumeration.
    ///</summary>
    internal enum RT_Manuel_Automatique
    {
        /// <summary>
        /// Manuel is 0, so it is the value of an uninitialised field.
        /// </summary>
        Manuel = 0,

        Automatique = 1
    }
}
