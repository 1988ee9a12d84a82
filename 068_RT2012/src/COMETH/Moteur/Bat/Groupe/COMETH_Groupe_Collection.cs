/*
 * Sums, over all groups, their boundary and floor surfaces, useful areas, south-facing opening
 * areas, opaque wall surfaces and linear lengths. It also resets each group's consumption. Each
 * method reads values that the groups hold or compute, and returns a fresh total on every call.
 */
using RT2012.Extensions.Enums;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Groupe
{
    public class COMETH_Groupe_Collection : COMETH_Collection_Base<COMETH_Groupe>
    {
          #region Constructeur

        public COMETH_Groupe_Collection()
            : base()
        {
        }

	#endregion

 #region Calcul des surfaces 

        /// <summary>
        /// Hold the last totals returned by the two boundary-surface methods below. They are
        /// overwritten on each call.
        /// </summary>
        private double m_AT = 0.0;
        private double m_AT_Perm = 0.0;

        /// <summary>
        /// Resets m_AT and sums it over the groups, so every call returns the same total.
        /// </summary>
        public double Calcul_Surface_Parois_Dep_Groupes()
        {
            m_AT = 0.0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_AT += lGroupe.O_AT_gr;
            }
            return m_AT;
        }

        /// <summary>
        /// Resets m_AT_Perm and accumulates into it, so repeated calls return the same total.
        /// </summary>
        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Groupes()
        {
            m_AT_Perm = 0.0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                m_AT_Perm += lGroupe.O_AT_Perm_gr;
            }
            return m_AT_Perm;
        }

        /// <summary>
        /// Uses a local total, so it can be called any number of
        /// times.
        /// </summary>
        public double Calcul_Surface_Utile_Groupes()
        {
            double lTotal = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                lTotal += lGroupe.Agr;
            }
            return lTotal;
        }



        /// <summary>
        /// Delegates each group's share to the group's own south-opening method.
        /// </summary>
        public double Calcul_Surface_Baies_Sud_Groupes()
        {
            double lTotal = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                lTotal += lGroupe.Calcul_Surface_Baies_Sud_Groupe();
            }
            return lTotal;
        }


        /// <summary>
        /// Sums, group by group, the total from each group's opaque wall collection.
        /// </summary>
        public double Calcul_Total_Surface_Parois_Groupes()
        {
            double lTotal = 0;
            foreach (COMETH_Groupe lGroupe in this)
                lTotal += lGroupe.Paroi_Opaque_Collection.Calcul_Total_Surface_Parois();
            return lTotal;
        }


        /// <summary>
        /// Sums each group's linear collection total.
        /// </summary>
        public double Calcul_Longueur_Total_Groupes()
        {
            double lTotal = 0;
            foreach (COMETH_Groupe lGroupe in this)
            {
                lTotal += lGroupe.Lineaire_Collection.Calcul_Longueur_Total();
            }
            return lTotal;
        }
#endregion

#region Mise à jour des données de sortie
        /// <summary>
        /// Calls Init_Conso on each group in turn and stores nothing here.
        /// </summary>
        public void Init_Conso()
        {
            foreach (COMETH_Groupe lGroupe in this)
            {
                lGroupe.Init_Conso();
            }
        }

#endregion
    }
}
