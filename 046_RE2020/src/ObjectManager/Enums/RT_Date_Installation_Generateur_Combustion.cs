/*
 * Three combustion generator ages with explicit values 0 to 2; Recente is the default.
 */
namespace RE2020.ObjectManager.Enums
{
    ///<summary>
    ///RT_Date_Installation_Generateur_Combustion: type énumeration.
    ///</summary>
    internal enum RT_Date_Installation_Generateur_Combustion
    {
        Recente = 0,

        Ancienne = 1,

        Vetuste = 2
    }
}
