using COMETH.Data.Entree.Gen;

namespace COMETH.Data.Entree.Gen.Data_Generateur
{
    

    /// <summary>
    /// Défini la liste des services.
    /// 
    ///     1 : Chauffage.
    ///     2 : Refroidissement.
    ///     3 : Ecs.
    ///     4 : Chauffage et Ecs.
    ///     5 : Chauffage et Refroidissement.
    ///     
    /// </summary>
    internal enum E_Id_FouGen
    {
        /// <summary>
        /// Chauffage
        /// </summary>
        Chauffage = 1,
        /// <summary>
        /// refroidissement
        /// </summary>
        Refroidissement = 2,
        /// <summary>
        /// Ecs
        /// </summary>
        ECS = 3,
        /// <summary>
        /// Chauffage et Ecs.
        /// </summary>
        Chauffage_et_ECS = 4,
        /// <summary>
        /// Chauffage et Refroidissement.
        /// </summary>
        Chauffage_et_Refroidissement = 5,
    }
    }
