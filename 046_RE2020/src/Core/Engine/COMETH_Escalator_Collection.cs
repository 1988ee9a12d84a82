namespace RE2020.Core.Engine
{
    /// <summary>
    /// Classe représentant une collection de data d'une escalator 
    /// </summary>
    internal class COMETH_Escalator_Collection : COMETH_Collection_Base<COMETH_Escalator>
    {
        #region Constructeur
        /// <summary>
        /// Typed collection of escalators that adds nothing to its base.
        /// </summary>
        public COMETH_Escalator_Collection() { }
        #endregion
    }
}
