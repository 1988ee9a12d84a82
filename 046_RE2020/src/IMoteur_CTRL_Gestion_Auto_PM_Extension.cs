/*
 * Joins the automatic PM control calculation to the extension contract and adds settable
 * per-engine data.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension : NORBEMEX_CTRL_Gestion_Auto_PM, IMoteur_Extension
    { 
        
        IData_Gestion_Auto_Protection_Mobile_Extension Data { get; set; }
    }
}
