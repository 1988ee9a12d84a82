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
    /// MEF metadata view. DataType is matched by name to the "DataType" export metadata, so
    /// renaming it stops the match.
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon_Metadata
    {
        /// <summary>
        /// Read-only, because MEF fills metadata views from export attributes.
        /// </summary>
        string DataType { get; }
    }
}
