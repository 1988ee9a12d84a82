/*
 * Declares an assembly that holds a settable generator for storage and runs it for Ch or for Ecs;
 * both runs take the same three double inputs and return a double.
 */
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        IMoteur_Generateur Generateur_Pour_Stockage { get; set; }

        double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo);

        double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo);
    }
}
