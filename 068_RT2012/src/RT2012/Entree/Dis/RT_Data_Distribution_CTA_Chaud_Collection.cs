namespace RT2012.Entree.Dis
{
    using RT2012.Extensions;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Collection d'objets RT_Data_Distribution_CTA
    /// </summary>
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_CTA_Chaud_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_CTA_Chaud_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Distribution_CTA_Chaud_Collection()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_CTA_Chaud_Collection()
        {
        }

        /// <summary>
        /// Accesseur en lecture sur un element de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public new RT_Data_Distribution_CTA_Chaud this[int aIndice]
        {
            // The indexer hides the base one with "new" so COM and .NET callers get the typed
            // element; calls made through a base reference still use the base indexer.
            get
            {
                // The cast throws InvalidCastException if the list holds an object of another
                // type, and the List indexer throws ArgumentOutOfRangeException for a bad index.
                return (RT_Data_Distribution_CTA_Chaud)List[aIndice];
            }
        }

        /// <summary>
        /// Ajout une distribution a la collection
        /// </summary>
        /// <param name="aDistributionCTAChaud"></param>
        public void Add(RT_Data_Distribution_CTA_Chaud aDistributionCTAChaud)
        {
            // Only typed instances can enter through this method, which keeps the cast in the
            // indexer valid; null is not rejected.
            List.Add(aDistributionCTAChaud);
        }
    }
}
