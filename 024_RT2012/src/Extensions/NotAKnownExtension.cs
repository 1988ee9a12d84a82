using System;


namespace RT2012.Extensions
{
    /// <summary>
    /// RT Engine initialisation Exception, exception thrown when RT2012.Extensions dll is not found
    /// </summary>
    public class NotAKnownExtension : System.Exception
    {
        /// <summary>
        /// Thrown when RT2012.Extensions dll is not found
        /// </summary>
        /// <param name="aType"></param>
        public NotAKnownExtension(string aType) : base("Le type " + aType + " ne correspond à aucune extension connue") {}
        
        /// <summary>
        /// Thrown when RT2012.Extensions dll is not found
        /// </summary>
        /// <param name="aType"></param>
        public NotAKnownExtension(System.Type aType)
            : base("Le type " + aType.ToString() +" ne correspond à aucune extension connue.\n" +
            " Vérifier que votre dossier Extensions existe bien dans le dossier de RT2012.Extensions.dll,\n" +
            " et qu'il contient bien les extensions."){}
    }
}
