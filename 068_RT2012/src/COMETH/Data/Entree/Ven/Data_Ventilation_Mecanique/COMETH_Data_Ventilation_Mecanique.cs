using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    /// <summary>
    /// Shared base for mechanical ventilation inputs. It holds the night cooling settings for
    /// mid-season and for summer.
    /// </summary>
    public class COMETH_Data_Ventilation_Mecanique
        : COMETH_Data_Input_Base, NORBEMEX_Data_Ventilation_Mecanique
    {
        #region Membres privées

        protected double[] m_Param_Rafnoc_MiSaison;

        protected double[] m_Param_Rafnoc_Ete;
        #endregion

        /// <summary>
        /// Stored as an int flag rather than a bool.
        /// </summary>
        public int Is_Rafnoc { get; set; }


        /// <summary>
        /// Paramétrage de la fonction rafraîchissement nocturne  
        /// par ventilation mécanique contrôlée en mi-saison.
        /// </summary>
        public double[] Param_Rafnoc_MiSaison
        {
            get { return m_Param_Rafnoc_MiSaison; }
            set { m_Param_Rafnoc_MiSaison = value; }
        }

        /// <summary>
        /// Paramétrage de la fonction rafraîchissement nocturne  
        /// par ventilation mécanique contrôlée en été.
        /// </summary>
        public double[] Param_Rafnoc_Ete
        {
            get { return m_Param_Rafnoc_Ete; }
            set { m_Param_Rafnoc_Ete = value; }
        }

        /// <summary>
        /// [W] Puissance appelée en régime nominal du moto-ventilateur de reprise 
        /// en période d'utilisation du rafraichissement nocturne par ventilation mécanique contrôlée 
        /// </summary>
        public double Pvent_rafnoc_rep { get; set; }

        /// <summary>
        /// [W] Puissance appelée en régime nominal du moto-ventilateur de soufflage 
        /// en période d'utilisation du rafraichissement nocturne par ventilation mécanique contrôlée 
        /// </summary>
        public double Pvent_rafnoc_souf { get; set; }

        #region Hacks
        /// <summary>
        /// Derived types inherit the two 6-entry arrays set here and replace only the name.
        /// </summary>
        public COMETH_Data_Ventilation_Mecanique()
        {
            m_Name = "base_ventilation_mecanique";

            m_Param_Rafnoc_MiSaison = new double[6];
            m_Param_Rafnoc_Ete = new double[6];
        }
        #endregion
    }

    /// <summary>
    /// Holds the shared interface type, so that single-flow, dual-flow, DAC, DAV and BBIO inputs
    /// can be stored in one collection.
    /// </summary>
    public class COMETH_Data_Ventilation_Mecanique_Collection
        : COMETH_Data_Base_Collection<NORBEMEX_Data_Ventilation_Mecanique>
    {
        #region Hacks
        public COMETH_Data_Ventilation_Mecanique_Collection()
        { }
        #endregion
    }
}
