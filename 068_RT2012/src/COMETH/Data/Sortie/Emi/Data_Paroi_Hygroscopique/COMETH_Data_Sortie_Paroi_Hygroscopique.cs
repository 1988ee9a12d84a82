/*
 * Holds the hourly moisture results of a hygroscopic wall. These cover relative and absolute
 * humidity at the surface and in depth, ambient vapour pressure, indoor absolute humidity, and
 * four intermediate arrays, O_X1 to O_X4. No array is allocated here; each stays null until a
 * caller assigns one, so readers must check for null.
 */
using RentaRo;

namespace COMETH.Data.Sortie.Emi.Data_Paroi_Hygroscopique
{
    public class COMETH_Data_Sortie_Paroi_Hygroscopique : COMETH_Data_Objet_Base
    {

        #region PropertiesX

        /// <summary>
        /// The four intermediate arrays carry only a generic title and no unit.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Variable intermédiaire de calcul")]
        public double[] O_X1 { get; set; }
        [RentaRo_PropertyAttribute(Title = "Variable intermédiaire de calcul")]
        public double[] O_X2 { get; set; }
        [RentaRo_PropertyAttribute(Title = "Variable intermédiaire de calcul")]
        public double[] O_X3 { get; set; }
        [RentaRo_PropertyAttribute(Title = "Variable intermédiaire de calcul")]
        public double[] O_X4 { get; set; }

        #endregion

        [RentaRo_PropertyAttribute(Title = "Humidité relative en surface")]
        public double[] O_Phi_b { get; set; }
        [RentaRo_PropertyAttribute(Title = "Humidité relative en profondeur")]
        public double[] O_Phi_d { get; set; }
        [RentaRo_PropertyAttribute(Title = "Pression partielle de vapeur de l'air ambiant", Unit = "Pa")]
        public double[] O_Pi { get; set; }
        [RentaRo_PropertyAttribute(Title = "Humidité absolue en surface", Unit = "kg/kgas")]
        public double[] O_Wb { get; set; }
        [RentaRo_PropertyAttribute(Title = "Humidité absolue en profondeur", Unit = "kg/kgas")]
        public double[] O_Wd { get; set; }
        [RentaRo_PropertyAttribute(Title = "Humidité absolue intérieur", Unit = "kg/kgas")]
        public double[] O_Wi { get; set; }
        /// <summary>
        /// Unlike the zone and parking outputs, this constructor sizes no arrays.
        /// </summary>
        public COMETH_Data_Sortie_Paroi_Hygroscopique()
        {

        }
    }
}
