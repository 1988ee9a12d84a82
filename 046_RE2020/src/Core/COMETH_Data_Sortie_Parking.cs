/*
 * Holds the hourly lighting and ventilation consumption series of a parking. The constructor sizes
 * both to Cadenceur.Duree_Simul.Valeur so they can be written by time-step index.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie des parkings de la bâtiment", Unit = "sans")]
    class COMETH_Data_Sortie_Parking : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Parking()
        {
            this.O_Wecl_parking = new double[Cadenceur.Duree_Simul.Valeur];
            this.O_Wvent_parking = new double[Cadenceur.Duree_Simul.Valeur];
        }

        [RentaRo_Property(Title = "Consommation horaire de l'éclairage du parking", Unit = "Wh")]
        public double[] O_Wecl_parking { get; set; }

        [RentaRo_Property(Title = "Consommation horaire de ventilation du parking", Unit = "Wh")]
        public double[] O_Wvent_parking { get; set; }
    }
}
