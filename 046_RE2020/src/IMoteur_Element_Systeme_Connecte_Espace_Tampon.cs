
namespace RE2020
{
    // Caractérisation des pertes au niveau des systèmes vers l'espace tampon
    public interface IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// B2nd is the single coefficient shared by every system element connected to a buffer
        /// space.
        /// </summary>
        double B2nd { get; set; }       
         
    }
}
