/*
 * Holds the four values Cdef, Z, Cp and n of a permeability input, given either at construction or
 * later through the properties. Both constructors give the object the same name,
 * "Flux_Permeabilite", so either creation path yields identically named objects.
 */
using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Permeabilite
{
    public class COMETH_Data_Permeabilite
        : COMETH_Data_Input_Base, NORBEMEX_Permeabilite, IObjetBase
    {
        private double m_Cdef;

        private double m_Z;

        private double m_Cp;

        private double m_n;
        #region Hacks
        public COMETH_Data_Permeabilite
            (double aCdef,
             double aZ,
             double aCp,
             double a_n)
        {
            this.m_Name = "Flux_Permeabilite";

            this.m_Cdef = aCdef;
            this.m_Z = aZ;
            this.m_Cp = aCp;
            this.m_n = a_n;
        }

        /// <summary>
        /// Leaves all four values at 0.0 until their setters are called.
        /// </summary>
        public COMETH_Data_Permeabilite()
        {
            this.m_Name = "Flux_Permeabilite";
        }
        #endregion

        public double Cdef
        {
            get { return m_Cdef; }
            set { m_Cdef = value; }
        }

        public double Z
        {
            get { return m_Z; }
            set { m_Z = value; }
        }

        public double Cp
        {
            get { return m_Cp; }
            set { m_Cp = value; }
        }

        public double n
        {
            get { return m_n; }
            set { m_n = value; }
        }
    }

    /// <summary>
    /// Typed on the NORBEMEX_Permeabilite interface, so any implementation of it can be stored, not
    /// only COMETH_Data_Permeabilite.
    /// </summary>
    public class COMETH_Data_Permeabilite_Collection
        : COMETH_Data_Base_Collection<NORBEMEX_Permeabilite>
    {
        #region Hacks
        public COMETH_Data_Permeabilite_Collection()
        { }
        #endregion
    }
}
