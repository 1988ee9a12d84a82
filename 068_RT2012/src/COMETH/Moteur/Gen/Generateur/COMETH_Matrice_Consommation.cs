/*
 * Holds generator consumptions in an 18-cell flat array, read as three function rows of six energy
 * columns, with a parallel array of primary-energy coefficients chosen by column. Callers fill
 * cells through the indexers or Add. AddTo, CopyTo and AddLineTo combine matrices by writing into
 * the argument rather than into this instance. CopyToCep and AddToCep convert to primary energy.
 */
using COMETH.Moteur.Constantes;
using RT2012.Extensions;
using System;
using RT2012.Extensions.Enums;

namespace COMETH.Moteur.Gen.Generateur
{

    // Petit raccourci pour manipuler la matrice de consommation des générateurs

    public class COMETH_Matrice_Consommation
    {
        /// <summary>
        /// Consumption cells: row r covers indices 6r to 6r+5.
        /// </summary>
        Double[] m_Ce;
        private Double[] m_Ratio_Cep;
        private const int m_Max_Length = 18;
        public COMETH_Matrice_Consommation()
        {
            m_Ce = new Double[m_Max_Length];

            // Each cell gets the coefficient of its column, so indices 0, 6 and 12 share one
            // value.
            m_Ratio_Cep = new Double[m_Max_Length];
            for (int i = 0; i < m_Max_Length; i++)
                m_Ratio_Cep[i] = COMETH_Constantes.m_Coef_EP(i % 6);

        }
        public double this[int aIndex]
        {
            get
            {
                return m_Ce[aIndex];
            }
            set
            {
                m_Ce[aIndex] = value;
            }
        }


        /// <summary>
        /// Casts the enum straight to a flat index, so its values must fall within 0 to 17 or the
        /// array access throws.
        /// </summary>
        public double this[E_Fonction_Gen_Id_En_Gen aFonction_Gen_Id_En_Gen]
        {
            get
            {
                return m_Ce[(int)aFonction_Gen_Id_En_Gen];
            }
            set
            {
                m_Ce[(int)aFonction_Gen_Id_En_Gen] = value;
            }
        }

        public Double this[E_Fonction_Generateur aId_Fonc_gen, E_Id_En_Gen aIdEnGen]
        {
            get
            {
                // Equals (function - 1) * 6 + energy / 10 - 1, which matches the row start used by
                // Clear and the other line methods. With function 2 and an energy value of 30 it
                // gives 12 + 3 - 7 = 8, that is row 1, column 2. Integer division drops the units
                // digit of the energy value.
                return m_Ce[(int)(aId_Fonc_gen) * 6 + (int)aIdEnGen / 10 - 7];
            }
            set
            {
                m_Ce[(int)(aId_Fonc_gen) * 6 + (int)aIdEnGen / 10 - 7] = value;
            }
        }

        public void Clear()
        {
            for (int i = 0; i < m_Max_Length; i++)
                m_Ce[i] = 0;
        }
        /// <summary>
        /// Nettoie l'ensemble des consommations pour la fonction correspondante
        /// </summary>
        /// <param name="aFoncGen"></param>
        public void Clear(E_Fonction_Generateur aFoncGen)
        {
            // Function values start at 1, so value 1 clears indices 0 to 5 and value 3 clears 12
            // to 17.
            int x = ((int)aFoncGen - 1) * 6;
            for (int i = 0; i < 6; i++)
                m_Ce[x + i] = 0;
        }

        public void AddTo(COMETH_Matrice_Consommation alhd1)
        {
            // Adds this matrix into the argument and leaves this instance unchanged.
            for (int i = 0; i < m_Max_Length; i++)
                alhd1[i] = alhd1[i] + this.m_Ce[i];
        }
        /// <summary>
        /// Multiplie les consommation sur une fonction donnée par un coefficient
        /// </summary>
        /// <param name="aFoncGen"></param>
        public void Multiply_Line(E_Fonction_Generateur aFoncGen, double a)
        {
            int x = ((int)aFoncGen - 1) * 6;
            for (int i = 0; i < 6; i++)
                m_Ce[x + i] *= a;
        }
        /// <summary>
        /// Somme A la consommation
        /// </summary>
        /// <param name="aFoncGen"></param>
        /// <param name="a"></param>
        public void Sum_Line(E_Fonction_Generateur aFoncGen, double a)
        {
            int x = ((int)aFoncGen - 1) * 6;
            // Adds the same value a to each of the six cells rather than spreading it across them.
            for (int i = 0; i < 6; i++)
                m_Ce[x + i] += a;
        }

        public void CopyTo(COMETH_Matrice_Consommation aMatConso)
        {
            for (int i = 0; i < m_Max_Length; i++)
                aMatConso[i] = this.m_Ce[i];
        }

        public void AddLineTo(E_Fonction_Generateur e_Fonction_Generateur, COMETH_Matrice_Consommation aCOMETH_Matrice_Consommation)
        {
            // Adds only this function's six cells into the same cells of the argument.
            int x = ((int)e_Fonction_Generateur - 1) * 6;
            for (int i = 0; i < 6; i++)
                aCOMETH_Matrice_Consommation[x + i] += m_Ce[x + i];
        }

        public void CopyToCep(COMETH_Matrice_Consommation aMatCep)
        {
            // Writes primary-energy values into the argument and leaves this matrix in final
            // energy.
            for (int i = 0; i < m_Max_Length; i++)
                aMatCep[i] = this.m_Ce[i] * this.m_Ratio_Cep[i];
        }

        public void Add(E_Fonction_Generateur e_Fonction_Generateur, RT_Consommations_Energies Q_Cef)
        {
            // Accumulates each of the six energies from Q_Cef into the matching cell of the
            // function's row.
            this[e_Fonction_Generateur, E_Id_En_Gen.Electricite] = this[e_Fonction_Generateur, E_Id_En_Gen.Electricite] + Q_Cef[RT_Types_Energies.Electricite];
            this[e_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] = this[e_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] + Q_Cef[RT_Types_Energies.Reseau_de_fourniture];
            this[e_Fonction_Generateur, E_Id_En_Gen.Charbon] = this[e_Fonction_Generateur, E_Id_En_Gen.Charbon] + Q_Cef[RT_Types_Energies.Charbon];
            this[e_Fonction_Generateur, E_Id_En_Gen.Fioul] = this[e_Fonction_Generateur, E_Id_En_Gen.Fioul] + Q_Cef[RT_Types_Energies.Fioul];
            this[e_Fonction_Generateur, E_Id_En_Gen.Gaz] = this[e_Fonction_Generateur, E_Id_En_Gen.Gaz] + Q_Cef[RT_Types_Energies.Gaz];
            this[e_Fonction_Generateur, E_Id_En_Gen.Bois] = this[e_Fonction_Generateur, E_Id_En_Gen.Bois] + Q_Cef[RT_Types_Energies.Bois];
        }

        public void AddToCep(E_Fonction_Generateur e_Fonction_Generateur, RT_Consommations_Energies Q_Cef)
        {
            // Converts using coefficients taken by fixed column from the first ratio row. Each
            // energy's coefficient index is chosen here, not by the two-key indexer.
            this[e_Fonction_Generateur, E_Id_En_Gen.Electricite] = this[e_Fonction_Generateur, E_Id_En_Gen.Electricite] + Q_Cef[RT_Types_Energies.Electricite] * m_Ratio_Cep[3];
            this[e_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] = this[e_Fonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] + Q_Cef[RT_Types_Energies.Reseau_de_fourniture] * m_Ratio_Cep[2];
            this[e_Fonction_Generateur, E_Id_En_Gen.Charbon] = this[e_Fonction_Generateur, E_Id_En_Gen.Charbon] + Q_Cef[RT_Types_Energies.Charbon] * m_Ratio_Cep[4];
            this[e_Fonction_Generateur, E_Id_En_Gen.Fioul] = this[e_Fonction_Generateur, E_Id_En_Gen.Fioul] + Q_Cef[RT_Types_Energies.Fioul] * m_Ratio_Cep[1];
            this[e_Fonction_Generateur, E_Id_En_Gen.Gaz] = this[e_Fonction_Generateur, E_Id_En_Gen.Gaz] + Q_Cef[RT_Types_Energies.Gaz] * m_Ratio_Cep[0];
            this[e_Fonction_Generateur, E_Id_En_Gen.Bois] = this[e_Fonction_Generateur, E_Id_En_Gen.Bois] + Q_Cef[RT_Types_Energies.Bois] * m_Ratio_Cep[5];
        }

        public double GetTotalCef(E_Fonction_Generateur aFonction_Generateur)
        {
            // Sums the six energy cells of one function's row.
            return this[aFonction_Generateur, E_Id_En_Gen.Electricite] + this[aFonction_Generateur, E_Id_En_Gen.Reseau_de_fourniture] + this[aFonction_Generateur, E_Id_En_Gen.Charbon] + this[aFonction_Generateur, E_Id_En_Gen.Fioul] + this[aFonction_Generateur, E_Id_En_Gen.Gaz] + this[aFonction_Generateur, E_Id_En_Gen.Bois];
        }
    }
}
