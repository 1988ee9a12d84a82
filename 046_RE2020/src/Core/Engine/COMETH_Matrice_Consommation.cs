
/*
 * Holds final-energy consumption in a fixed 20-slot array laid out as rows of six energy carriers,
 * one row per generator function. A cell can be reached by raw slot, by a combined function-energy
 * enum cast straight to a slot, or by a function and carrier pair. Row helpers clear, scale,
 * shift, add or total a single row. Whole-matrix helpers clear this matrix or write all its slots
 * into another one.
 */
namespace RE2020.Core.Engine
{
    internal class COMETH_Matrice_Consommation
    {
        private double[] m_Ce;
        private const int m_Max_Length = 20;

        public COMETH_Matrice_Consommation()
        {
            m_Ce = new double[m_Max_Length];
        }

        public double this[int aIndex]
        {
            get { return m_Ce[aIndex]; }
            set { m_Ce[aIndex] = value; }
        }

        public double this[E_Fonction_Gen_Id_En_Gen aFonction_Gen_Id_En_Gen]
        {
            get { return m_Ce[(int)aFonction_Gen_Id_En_Gen]; }
            set { m_Ce[(int)aFonction_Gen_Id_En_Gen] = value; }
        }

        public double this[E_Fonction_Generateur aId_Fonc_gen, E_Id_En_Gen aIdEnGen]
        {
            // Slot = (function - 1) * 6 + carrier, so function values start at 1: function 2 with
            // carrier 3 gives slot 9. Any slot past 19 throws IndexOutOfRangeException.
            get { return m_Ce[((int)aId_Fonc_gen - 1) * 6 + (int)aIdEnGen]; }
            set { m_Ce[((int)aId_Fonc_gen - 1) * 6 + (int)aIdEnGen] = value; }
        }

        public void Clear()
        {
            for (int i = 0; i < m_Max_Length; i++)
            {
                m_Ce[i] = 0.0;
            }
        }

        public void Clear(E_Fonction_Generateur aFoncGen)
        {
            // Zeroes only the six cells of that function's row; the other slots keep their values.
            int lOffset = ((int)aFoncGen - 1) * 6;
            for (int i = 0; i < 6; i++)
            {
                m_Ce[lOffset + i] = 0.0;
            }
        }

        /// <summary>
        /// Writes into the argument, adding each of this matrix's slots to it; this matrix is
        /// unchanged.
        /// </summary>
        public void AddTo(COMETH_Matrice_Consommation alhd1)
        {
            for (int i = 0; i < m_Max_Length; i++)
            {
                alhd1[i] += m_Ce[i];
            }
        }

        public void Multiply_Line(E_Fonction_Generateur aFoncGen, double a)
        {
            int lOffset = ((int)aFoncGen - 1) * 6;
            for (int i = 0; i < 6; i++)
            {
                m_Ce[lOffset + i] *= a;
            }
        }

        /// <summary>
        /// Adds the same scalar to each of the row's six cells, not a separate value per carrier.
        /// </summary>
        public void Sum_Line(E_Fonction_Generateur aFoncGen, double a)
        {
            int lOffset = ((int)aFoncGen - 1) * 6;
            for (int i = 0; i < 6; i++)
            {
                m_Ce[lOffset + i] += a;
            }
        }

        /// <summary>
        /// Overwrites all 20 slots of the target with this matrix's values.
        /// </summary>
        public void CopyTo(COMETH_Matrice_Consommation aMatConso)
        {
            for (int i = 0; i < m_Max_Length; i++)
            {
                aMatConso[i] = m_Ce[i];
            }
        }

        public void AddLineTo(E_Fonction_Generateur e_Fonction_Generateur, COMETH_Matrice_Consommation aCOMETH_Matrice_Consommation)
        {
            int lOffset = ((int)e_Fonction_Generateur - 1) * 6;
            for (int i = 0; i < 6; i++)
            {
                aCOMETH_Matrice_Consommation[lOffset + i] += m_Ce[lOffset + i];
            }
        }

        /// <summary>
        /// Adds each carrier from Q_Cef into the cell of this row with the same E_Id_En_Gen.
        /// </summary>
        public void Add(E_Fonction_Generateur e_Fonction_Generateur, RT_Consommations_Energies Q_Cef)
        {
            this[e_Fonction_Generateur, E_Id_En_Gen.Bois] += Q_Cef[E_Id_En_Gen.Bois];
            this[e_Fonction_Generateur, E_Id_En_Gen.Charbon] += Q_Cef[E_Id_En_Gen.Charbon];
            this[e_Fonction_Generateur, E_Id_En_Gen.Electricite] += Q_Cef[E_Id_En_Gen.Electricite];
            this[e_Fonction_Generateur, E_Id_En_Gen.Fioul] += Q_Cef[E_Id_En_Gen.Fioul];
            this[e_Fonction_Generateur, E_Id_En_Gen.Gaz] += Q_Cef[E_Id_En_Gen.Gaz];
            this[e_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] += Q_Cef[E_Id_En_Gen.Reseau_de_fourniture];
        }

        public double GetTotalCef(E_Fonction_Generateur aFonction_Generateur)
        {
            // Sum of the row's six named carriers, read through the function-carrier indexer.
            return this[aFonction_Generateur, E_Id_En_Gen.Bois] +
                   this[aFonction_Generateur, E_Id_En_Gen.Charbon] +
                   this[aFonction_Generateur, E_Id_En_Gen.Electricite] +
                   this[aFonction_Generateur, E_Id_En_Gen.Fioul] +
                   this[aFonction_Generateur, E_Id_En_Gen.Gaz] +
                   this[aFonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture];
        }
    }
}
