/*
 * Combines NORBEMEX_CTRL_Gestion_Auto_PM and IMoteur_Extension, and lets callers replace the
 * settable Data object after the instance has been created.
 */
using System.ComponentModel.Composition;

namespace RE2020.Extensions
{
    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension: NORBEMEX_CTRL_Gestion_Auto_PM, IMoteur_Extension
    {
        IData_Gestion_Auto_Protection_Mobile_Extension Data { get; set; }
    }
}
