/*
 * Holds three values, Z, A and Cp, for a grille input. They are fixed at construction and can then
 * be read or replaced through plain properties, and a typed collection groups these objects.
 */
using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Grille
{
    public class COMETH_Data_Grille
        : COMETH_Data_Input_Base, NORBEMEX_Grille, IObjetBase
    {
        private double m_Z;

        private double m_A;

        private double m_Cp;
        public double Z
        {
            get { return m_Z; }
            set { m_Z = value; }
        }

        public double A
        {
            get { return m_A; }
            set { m_A = value; }
        }

        public double Cp
        {
            get { return m_Cp; }
            set { m_Cp = value; }
        }

        /// <summary>
        /// Declaring this constructor removes the implicit parameterless one, so every instance
        /// must be created with all three values.
        /// </summary>
        public COMETH_Data_Grille(double aZ, double aA, double aCp)
        {
            this.m_Z = aZ;
            this.m_A = aA;
            this.m_Cp = aCp;
        }
    }

    /// <summary>
    /// Holds the concrete COMETH_Data_Grille type rather than the NORBEMEX_Grille interface.
    /// </summary>
    public class COMETH_Data_Grille_Collection : COMETH_Data_Base_Collection<COMETH_Data_Grille>
    {
        public COMETH_Data_Grille_Collection()
        { }
    }
}
