namespace RE2020
{
    //Moteur de calcul d'une distribution pour un groupe en chauffage
    public interface IMoteur_Distribution_Groupe_Chaud: IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Regulation is injected here. The interface relists
        /// IMoteur_Element_Systeme_Connecte_Espace_Tampon, already inherited through
        /// IMoteur_Distribution_Groupe, which adds no member.
        /// </summary>
        IMoteur_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud { get; set; }

        // Optention les informations sur le bouche conduit si le bouche conduit est sollicité
        bool IsConnectedToBoucheConduit { get; }

        // Température maximale de départ de la distribution secondaire demandée à la distribution primaire en vue d'alimenter tous les éléments rayonnants du groupe
        double Theta_Max_Ch { get; }
    }
}
