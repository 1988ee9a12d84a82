/*
 * Heating inter-group distribution that adds network initialisation, its primary heating
 * regulation and a settable integer Aut_Ch_Eff to the base contract.
 */
namespace RE2020
{
    public interface IMoteur_Distribution_Intergroupe_Chaud: IMoteur_Distribution_Intergroupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {                
        // Model reseau initialisation
        void Init();      
        IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
        int Aut_Ch_Eff { get; set; }
    }
}
