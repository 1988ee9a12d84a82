/*
 * Abstract base for ventilation components that forward system-level queries and actions to
 * another ventilation object set through Set_System. T_air_in_Prev_Comp, T_air_out, W_air_out,
 * Run_System and Calcul_Conso_System all delegate to that object, so Set_System must be called
 * before any of them.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal abstract class COMETH_System_Ventilation_Mecanique : COMETH_Base_Ventilation_Mecanique
    {
        #region Protected members
        /// <summary>
        /// Target of every forwarded call. It stays null until Set_System is called, and the
        /// forwarding members then fail with NullReferenceException.
        /// </summary>
        protected COMETH_Base_Ventilation_Mecanique m_Systeme;
        #endregion Protected members
        protected
        COMETH_System_Ventilation_Mecanique(COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique = null) : base(aData_Sortie_Ventilation_Mecanique)
        {
        }
        public override int Aut_Fr_pro
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        public override double Theta_op_act
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        public override double Theta_op_desact
        {
            get
            {
                throw new NotImplementedException();
            }
        }
        /// <summary>
        /// Can be called again to redirect later calls; the previous target is simply replaced.
        /// </summary>
        public void Set_System(COMETH_Base_Ventilation_Mecanique aSystem)
        {
            m_Systeme = aSystem;
        }
        public override double T_air_in_Prev_Comp()
        {
            return m_Systeme.T_air_in_Prev_Comp();
        }
        public override double T_air_out()
        {
            return m_Systeme.T_air_out();
        }
        public override double W_air_out()
        {
            return m_Systeme.W_air_out();
        }
        public override void Run_System()
        {
            m_Systeme.Run_System();
        }
        public override
        Dictionary<RT_Poste_Conso_Ventil, double>
        Calcul_Conso_System()
        {
            return m_Systeme.Calcul_Conso_System();
        }
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            throw new NotImplementedException();
        }
    }
}
