namespace RE2020.ObjectManager.Enums
{
    ///<summary>
    ///RT_Date_Installation_Air_Chaud_Standard: type énumeration.
    ///</summary>
    internal enum RT_Date_Installation_Air_Chaud_Standard
    {
        /// <summary>
        /// The first member is 0, so an unset field takes it.
        /// </summary>
        Avant2006=0,

        Apres2006=1
    }
}
