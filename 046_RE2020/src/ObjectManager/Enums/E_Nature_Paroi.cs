namespace RE2020.ObjectManager.Enums
{
    ///<summary>
    ///E_Nature_paroi: type énumeration.
    ///</summary>
    internal enum E_Nature_Paroi
    {
        /// <summary>
        /// Lourde is 0, so an unset field of this type reads as Lourde.
        /// </summary>
        Lourde = 0,

        Autre = 1
    }
}
