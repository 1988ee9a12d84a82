
/*
 * Holds two scalar window outputs, O_Usp and O_Uap. Each is tagged with a RentaRo_Property title
 * and a W/m².K unit, describing the glazing transmission coefficient with and without a mobile
 * shade.
 */
namespace COMETH.Data.Sortie.Bat.Data_Baie
{
    public class COMETH_Data_Sortie_Baie
        : COMETH.COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Baie()
        {
            int aDuree_Simul = Cadenceur.Duree_Simul.Valeur;
        }

        [RentaRo.RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi vitrée sans protection mobile en place pour l'inclinaison réelle", Unit = "W/m².K")]
        public double O_Usp { get; set; }
        [RentaRo.RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi vitrée avec protection mobile en place pour l'inclinaison réelle", Unit = "W/m².K")]
        public double O_Uap { get; set; }
    }
}
