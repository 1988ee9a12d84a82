using ANO_Createur_Acteur;
using ANO_Createur_Acteur_WPF;
using ANO_Dimelec;
using ANO_DimElec_Network;
using ANO_DimElec_Network_WPF;
using ANO_Outils;
using ANO_Outils_WPF;
using ANO_Projet;
using ANO_Projet_WPF;
using System.ComponentModel.Composition;
using ANO_Range;
using ANO_Range_WPF;
using RentaRo;
using RentaRoWPF;
using CSTB_Generic_CalculationService_WPF;
using RE2020.Extensions.Base;

namespace RE2020.Extensions.Production_Stockage
{
    /// <summary>
    /// MEF metadata view for storage engine exports. Keep the DataType name, because exports are
    /// matched on it.
    /// </summary>
    public interface IMoteur_Production_Stockage_Extension_Metadata
    {
        string DataType { get; }
    }
}
