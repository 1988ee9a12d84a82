/*
 * Backup heater integrated (0, the default) or separate (1), with no XML attributes.
 */
using RentaRo;
using System.Xml.Serialization;
using System;
namespace RT2012.Extensions
{
    /// <summary>
    /// Type d'appoint
    /// </summary>
    public enum E_Type_Appoint
    {
        Appoint_integre = 0,
        Appoint_separe = 1
    }
}
