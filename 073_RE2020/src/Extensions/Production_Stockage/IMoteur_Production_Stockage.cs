/*
 * Combines the IMoteur_Generateur, IMoteur_Service_Chauffage and IMoteur_Service_ECS contracts
 * into one engine, and adds a settable list of generator-exchanger assemblies for tanks.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IMoteur_Production_Stockage : IMoteur_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
    }
}
