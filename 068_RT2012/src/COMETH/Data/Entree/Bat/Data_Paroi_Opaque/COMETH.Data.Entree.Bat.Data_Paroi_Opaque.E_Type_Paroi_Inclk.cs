using COMETH.Data.Entree.Bat;

namespace COMETH.Data.Entree.Bat.Data_Paroi_Opaque
{
    

    /// <summary>
    /// Défini les types de parties d'ouvrage possibles selon des inclinaisons données
    /// 
    ///         - Parois verticales (inclinaison fixe égale à 90°)
    ///         - Parois horizontales avec flux ascendant (flux conventionnel de chaleur de bas en haut)
    ///         - Parois horizontales avec flux descendant (flux conventionnel de chaleur de haut en bas)
    ///     
    /// </summary>
    internal enum E_Type_Paroi_Inclk
    {
        /// <summary>
        /// Parois verticales (inclinaison fixe égale à 90°)
        /// </summary>
        Parois_Verticale = 1,
        /// <summary>
        /// Parois horizontales avec flux ascendant (flux conventionnel de chaleur de bas en haut)  
        /// </summary>
        Paroi_Horizontale_Flux_Asc = 2,
        /// <summary>
        /// Parois horizontales avec flux descendant (flux conventionnel de chaleur de haut en bas)  
        /// </summary>
        Paroi_Horizontale_Flux_Des = 3,
    }
    }
