namespace RE2020
{
    //Moteur d'une distribution globale. Contient toutes les distribution globale d'un même type multimodes
    public interface IMoteur_Distribution_Intergroupe_Mixte
    {
        /// <summary>
        /// Holds exactly one heating and one hot-water extension, both get-only.
        /// </summary>
        IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud { get; }
        
        IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS { get; }
        
    }
}
