/*
 * Typed collection of mechanical ventilation engines, built on the shared collection base with no
 * members of its own.
 */
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    public class COMETH_Ventilation_Mecanique_Collection : COMETH_Collection_Base<IMoteur_Ventilation_Mecanique>
    {
        #region Constructor
        public COMETH_Ventilation_Mecanique_Collection() : base()
        { }
    }
    #endregion
}
