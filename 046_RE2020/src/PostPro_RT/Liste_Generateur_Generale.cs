/*
 * Stores one generator's index, priority, type, usage, energy and production/storage label as
 * public fields set by the constructor, with no checks on the values.
 */
using RE2020.Extensions;

namespace RE2020.PostPro_RT
{
    public class Liste_Generateur_Generale
    {
        public int IndexGen;
        public int IndicePrioriteGen;
        public E_Generateur typeGen;
        public RT_Types_Fonctionnements_Generateur usageGen;
        public E_PEBN_Energie_Principale energieGen;
        public string prodStockage;

        /// <summary>
        /// The generator type comes last here, unlike the field order.
        /// </summary>
        public Liste_Generateur_Generale(int index, int indice, RT_Types_Fonctionnements_Generateur usage, E_PEBN_Energie_Principale energie, string TypeProdStockage, E_Generateur typegen)
        {
            IndexGen = index;
            IndicePrioriteGen = indice;
            usageGen = usage;
            energieGen = energie;
            prodStockage = TypeProdStockage;
            typeGen = typegen;
        }
    }
}
