using System;


namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// A general list containing all the generators and their status
    /// as Renewable / Non renwable / operational / backup...
    /// </summary>
    class Liste_Generateur_Generale
    {
        /// <summary>
        /// Index for each generator
        /// </summary>
        public int IndexGen;

        /// <summary>
        /// The priority index for each generator
        /// </summary>
        public int IndicePrioriteGen;

        /// <summary>
        /// Generator type; it is set from the last constructor argument, not in field declaration
        /// order.
        /// </summary>
        public E_Generateur typeGen;

        /// <summary>
        /// Status of the generator regarding its type of operation as stated in RE2020
        /// </summary>
        public RT_Types_Fonctionnements_Generateur usageGen;

        /// <summary>
        /// The type of energy a given generator uses
        /// </summary>
        public E_PEBN_Energie_Principale energieGen;

        /// <summary>
        /// A flag for a generator in regards of its connection to the energy grid
        /// </summary>
        public string prodStockage;

        /// <summary>
        /// The generator type comes last here, unlike in the field order. Values are stored as
        /// given with no checks, so a null production/storage flag or a repeated index is kept
        /// unchanged.
        /// </summary>
        public Liste_Generateur_Generale(int index, int indice, RT_Types_Fonctionnements_Generateur usage, E_PEBN_Energie_Principale energie, string TypeProdStockage, E_Generateur typegen)
        {
            this.IndexGen = index;
            this.IndicePrioriteGen = indice;
            this.usageGen = usage;
            this.energieGen = energie;
            this.prodStockage = TypeProdStockage;
            this.typeGen = typegen;
        }
    }
}
