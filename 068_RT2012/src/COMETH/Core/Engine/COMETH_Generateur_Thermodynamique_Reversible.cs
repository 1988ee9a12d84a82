// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_Reversible.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
namespace COMETH
{
    /// <summary>
    /// Base class for a reversible thermodynamic generator. It adds a rejected-power value to the
    /// common generator state. Each subclass must supply a group identifier and the two
    /// single-service thermodynamic generators it pairs, one for heating and one for cooling.
    /// </summary>
    public abstract class COMETH_Generateur_Thermodynamique_Reversible : COMETH_Generateur
    {
        #region Variables membres

        #endregion
        #region Méthodes

        protected COMETH_Generateur_Thermodynamique_Reversible(COMETH_Data_Generateur_Thermodynamique_Reversible aGenerateur, 
                                                               COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                               int aPos_Gen, 
                                                               int aId_raccord_gnr) : 
            base(aGenerateur,
                 aData_Sortie_Generateur,
                 aPos_Gen,
                 aId_raccord_gnr)
        {
        }

        public override void Init_Variables()
        {
            base.Init_Variables();
            // Rejected power is reset with the other per-run variables, so a value from an earlier
            // call does not carry into the next one.
            m_Phi_Rejet = 0;
        }

        #endregion

        /// <summary>
        /// Virtual, so a subclass can derive the rejected power instead of storing it.
        /// </summary>
        public virtual double Phi_Rejet
        {
            get { return m_Phi_Rejet; }
            set { m_Phi_Rejet = value; }
        }

        public abstract int IdGroupe { get; }

        public abstract COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage { get; }

        public abstract COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement { get; }
    }
}
