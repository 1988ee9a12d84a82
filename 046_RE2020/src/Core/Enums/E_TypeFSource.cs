namespace RE2020.Core.Enums
{
    ///<summary>
    ///"Air Extractionisé"
    ///"Air Sortant"
    ///"Air Extérieur"
    ///"Eau Glycolisé"
    ///"Eau Nappe"
    ///"Eau Souterraine"
    ///"Eaux Souterraines"
    ///"Sol"
    ///</summary>
    internal enum E_TypeFSource
    {
        /// <summary>
        /// Numbering is implicit, so Air_Exterieur is 0 and the default. Add new members only at
        /// the end.
        /// </summary>
        Air_Exterieur,

        Air_Extrait,

        Eau_Glycolee,

        ///<remarks>
        /// Mis à disposition mais pas d'usage connu. Pas squatter.
        ///</remarks>
        Eau_Nappe,

        Eau_Souterraine,

        Sol
    }
}
