/*
 * Abstract ventilation system that forwards its work to a source system attached through
 * Set_System. Outlet temperature and humidity, the previous-step inlet temperature, Run_System and
 * consumption are all answered by the stored source. Set_System must therefore be called before
 * any of these members, since each one dereferences m_Systeme. The constructor argument defaults
 * to null, so a subclass can be created without output data and then bound to its source.
 */
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    public abstract class COMETH_System_Ventilation_Mecanique : COMETH_Base_Ventilation_Mecanique
    {
        #region Members

        /// <summary>
        /// Source system that receives every forwarded call; null until Set_System assigns it.
        /// </summary>
        protected COMETH_Base_Ventilation_Mecanique m_Systeme; // Système source
        
        #endregion

        #region Properties
        
        public override int Aut_Fr_pro
        {
            get { throw new NotImplementedException(); }
        }
        public override double Theta_op_act
        {
            get { throw new NotImplementedException(); }
        }
        public override double Theta_op_desact
        {
            get { throw new NotImplementedException(); }
        }
        #endregion 
        #region Constructor
        protected COMETH_System_Ventilation_Mecanique(COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique = null)
            : base(aData_Sortie_Ventilation_Mecanique)
        {}
        #endregion

        #region Methods
        public void Set_System(COMETH_Base_Ventilation_Mecanique aSystem)
        {
            // Replaces any earlier source without checks, and every later forwarded call goes to
            // the new one.
            m_Systeme = aSystem;
        }

        #region IMoteur_Système_Connecté_Espace_Tampon
        public override double T_air_in_Prev_Comp()
        {
            return (m_Systeme.T_air_in_Prev_Comp());
        }
        public override double T_air_out()
        {
            return m_Systeme.T_air_out();
        }
        public override double W_air_out()
        {
            return(m_Systeme.W_air_out());
        }
        #endregion
        public override void Run_System()
        {
            m_Systeme.Run_System();
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            // The dictionary comes straight from the source system and is returned unchanged.
            Dictionary<RT_Poste_Conso_Ventil, double> aConso_System = m_Systeme.Calcul_Conso_System();
            return aConso_System;
        }

        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        { throw new NotImplementedException(); }

        #endregion
    }
}
