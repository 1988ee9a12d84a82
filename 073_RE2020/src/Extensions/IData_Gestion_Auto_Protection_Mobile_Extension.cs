/*
 * Extends IData_Extension with a read-only Index and Name; it is the type of
 * IMoteur_CTRL_Gestion_Auto_PM_Extension.Data.
 */
using System;

namespace RE2020.Extensions
{
    public interface IData_Gestion_Auto_Protection_Mobile_Extension:IData_Extension
    {
        int Index { get; }
        string Name { get; }
    }
}
