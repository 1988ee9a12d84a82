/*
 * Declares a window-opening management contract: Calcul_Rouv maps two doubles to a double,
 * Recoit_Nouvelle_Info accepts a temperature, plus three settable state members.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Gestion_Ouverture_Baies
    {
        double Calcul_Rouv(double aRouv, double aCpr);

        void Recoit_Nouvelle_Info(double aTemp);

        E_Saison Saison {get;set;}

        COMETH_Calcul_Confort_Dete Indicateurs_Confort_dete {get;set;}

        bool Auth_fr {get;set;}
    }
}
