/*
 * Describes a QRAD digital radiator as a heating-only generator with air on the downstream side,
 * built on RT_Data_Generateur and serialized under the T5_VALTADOR_QRAD root. The entered powers,
 * standby draw and supply efficiency pass through XML. The outage fraction and the fixed code
 * values are get-only, so XmlSerializer skips them.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    [XmlRoot("T5_VALTADOR_QRAD")]
    public class T5_Qrad_Data : RT_Data_Generateur, IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IRT_Data_Generateur_Instantane,
                                IRT_Data_Generateur, IData_Extension, IData_Service_Chauffage
    {

        public T5_Qrad_Data() : base()
        {

        }
        ~T5_Qrad_Data()
        {

        }

        #region Groupe 0

        /// <summary>
        /// Overrides the base Rdim to attach this record's title and a minimum of 1 identical unit.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques QRAD identiques",
            Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en chauffage",
            Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Property(Title = "Puissance maximale absorbée par le QRAD à pleine charge (ensemble du Qrad)",
            Unit = "W", Value = "790.0", Min = "0.0")]
        public double Pw_abs_Qrad_pc { get; set; }

        [RentaRo_Property(Title = "Puissance maximale absorbée par les cartes mères seules",
            Unit = "W", Value = "390.0", Min = "0.0")]
        public double Pw_abs_CM_pc { get; set; }

        [RentaRo_Property(Title = "Puissance électrique absorbée du QRAD en mode veille",
            Unit = "W", Value = "12.0", Min = "0.0")]
        public double Pw_abs_veille { get; set; }

        [RentaRo_Property(Title = "Efficacité du bloc d'alimentation",
            Unit = "-", Value = "0.82", Min = "0.0", Max = "1.0")]
        public double Eta_alimentation { get; set; }

        /// <summary>
        /// Get-only and always 0.1, so it cannot be changed per project and is not stored.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Property(Title = "Fraction de consommation non-valorisable lors des périodes de coupure de signal internet",
            Unit = "%", Value = "0.1", Min = "0.0", Max = "100.0")]
        public double β_coupure { get => 0.1; }

        #endregion

        #region Code

        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Air;

        /// <summary>
        /// Fixed at 99, alongside Id_Fou_Gen fixed to heating below.
        /// </summary>
        public double Theta_max_av_IGen { get => 99; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Chauffage;

        #endregion
    }
}
