/*
 * Sums per-group quantities across every COMETH_Groupe in the collection and forwards the
 * consumption reset to each group. Each Calcul method walks the collection once and adds one value
 * per group, read either from a group property or from a group or sub-collection calculation. An
 * empty collection gives 0.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Groupe_Collection : COMETH_Collection_Base<COMETH_Groupe>
    {
        public COMETH_Groupe_Collection() : base()
        {
        }

        /// <summary>
        /// These totals live on the instance, but each method resets its own total to 0 before
        /// summing, so repeated calls never accumulate. Two groups with O_AT_gr 10 and 15 give 25
        /// on every call.
        /// </summary>
        double m_AT = 0;
        double m_AT_Perm = 0;

        public double Calcul_Surface_Parois_Dep_Groupes()
        {
            m_AT = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_AT += lGroupe.O_AT_gr;
            }
            return m_AT;
        }

        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Groupes()
        {
            m_AT_Perm = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_AT_Perm += lGroupe.O_AT_Perm_gr;
            }
            return m_AT_Perm;
        }

        public double Calcul_Surface_Utile_Groupes()
        {
            double Agr = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                Agr += lGroupe.Agr;
            }
            return Agr;
        }

        public double Calcul_Surface_Baies_Sud_Groupes()
        {
            double m_E_baies_sud_gr = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_E_baies_sud_gr += lGroupe.Calcul_Surface_Baies_Sud_Groupe();
            }
            return m_E_baies_sud_gr;
        }

        /// <summary>
        /// Sums over two levels: each group's opaque-wall collection totals its own surfaces, and
        /// those totals are added here.
        /// </summary>
        public double Calcul_Total_Surface_Parois_Groupes()
        {
            double m_S_gr = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_S_gr += lGroupe.Paroi_Opaque_Collection.Calcul_Total_Surface_Parois();
            }
            return m_S_gr;
        }

        public double Calcul_Longueur_Total_Groupes()
        {
            double m_lg_tot = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_lg_tot += lGroupe.Lineaire_Collection.Calcul_Longueur_Total();
            }
            return m_lg_tot;
        }

        /// <summary>
        /// Forwards the reset to each group in collection order; the collection keeps no
        /// consumption state of its own.
        /// </summary>
        public void Init_Conso()
        {
            foreach (COMETH_Groupe lGroupe in this)
            {
                lGroupe.Init_Conso();
            }
        }

    }
}
