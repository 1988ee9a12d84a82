/*
 * Typed collection of automatic protection controllers with no behaviour of its own.
 */
namespace COMETH.Moteur.Bat.Gestion_Auto_PM
{
    public class COMETH_Gestion_Auto_PM_Collection : COMETH_Collection_Base<RT2012.Extensions.IMoteur_CTRL_Gestion_Auto_PM_Extension>
    {
        public COMETH_Gestion_Auto_PM_Collection()
            : base()
        {
        }
    }
}
