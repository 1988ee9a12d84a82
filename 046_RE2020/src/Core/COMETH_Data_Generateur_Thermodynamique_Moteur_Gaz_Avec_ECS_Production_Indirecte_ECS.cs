/*
 * Adds Taval_ecs_nom, Tecs_max and Ppompe_ECS to the Moteur_Gaz_Avec_ECS MonoPoste generator data.
 * COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement creates one of these
 * as its IProduction_Indirecte_ECS part. The constructor only chains to the base.
 */
using RE2020.Core.Engine;
using RE2020.Core;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS: 
    COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste
    {
        #region Accesseurs
        public double Taval_ecs_nom { get; set; }

        public double Tecs_max { get; set; }

        public double Ppompe_ECS { get; set; }

        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS() :
        base()
        {
           
         }
    }
}
