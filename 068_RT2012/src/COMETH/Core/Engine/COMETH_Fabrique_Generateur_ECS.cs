// Brought from 046_RE2020 (Core/Engine/COMETH_Fabrique_Generateur_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
namespace COMETH
{
    public class COMETH_Fabrique_Generateur_ECS : COMETH_Objet
    {
        public COMETH_Fabrique_Generateur_ECS()
        {
        }

        /// <summary>
        /// The argument must be a COMETH_Data_Assemblage_Echangeur_Generateur_Ballon. Otherwise the
        /// cast gives null.
        /// </summary>
        public IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon Create_Generateur_Production_Stockage_ECS(NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon aCOMETH_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr, bool aIs_Extension, bool aHas_Injection_Zone_Haute)
        {
            // RE2020-only part left out: the tank's maximum temperature handed to the assembly (theta_max); 068's callers give none.
            return new COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon(aCOMETH_Generateur as COMETH_Data_Assemblage_Echangeur_Generateur_Ballon, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr, aIs_Extension, aHas_Injection_Zone_Haute);

        }
    }
}
