/*
 * Declares a metadata contract with a single read-only DataType string.
 */
using System.ComponentModel.Composition;
using RentaRo;
using RE2020.Extensions.Base;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IMoteur_Production_Stockage_Extension_Metadata
    {
        string DataType { get; }
    }
}
