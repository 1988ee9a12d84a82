namespace COMETH.Moteur
{
    /// <summary>
    /// Interface de base des objets du moteur
    /// </summary>
    internal interface NORBEMEX_Objet_Base
    {
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        string Name
        {
            // Name and Index are read-write for every engine object, including MCPs.
            get;
            set;
        }
        /// <summary>
        /// Index de l'objet
        /// </summary>
        int Index
        {
            get;
            set;
        }
    }
}
