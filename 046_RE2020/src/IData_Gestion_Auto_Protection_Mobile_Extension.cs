/*
 * Extension data that shows consumers only a read-only index and name.
 */
using System;
using RE2020.GARTARADecoration;


namespace RE2020
{
    public interface IData_Gestion_Auto_Protection_Mobile_Extension : IData_Extension
    {
        int Index { get; }
        string Name { get; }
    }
}
