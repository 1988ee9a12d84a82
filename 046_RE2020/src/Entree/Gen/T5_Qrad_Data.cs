/*
 * Holds the input data of a digital radiator generator that supplies heating only, exported
 * through MEF under IData_Generateur_Instantane_Extension and serialized under the root element
 * T5_VALTADOR_QRAD. The user sets the unit count, the heating priority, the absorbed powers at
 * full load, for the motherboards alone and on standby, and the efficiency of the power supply.
 * The downstream fluid, the maximum temperature of 99.0, the operating mode and β_coupure are
 * fixed in code.
 */
using System.Xml.Schema;
using System.Xml.Serialization;
using RentaRo;
using System.ComponentModel.Composition;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_VALTADOR_QRAD")]
    public class T5_Qrad_Data : RT_Data_Generateur, IData_Generateur_Instantane_Extension
    {
        public T5_Qrad_Data() { }
        ~T5_Qrad_Data() { }

        /// <summary>
        /// Overrides the base-class count as an auto-property; it starts at 0, because the Value of
        /// 1 is editor metadata that the constructor does not apply.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques QRAD identiques", Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }


        #region Consommation

        /// <summary>
        /// The wattages given as Value in these attributes are editor defaults only; in code, all
        /// three powers start at 0.
        /// </summary>
        [RentaRo_Property(Title = "Puissance maximale absorbée par le QRAD à pleine charge (ensemble du Qrad)", Value = "790.0", Min = "0.0", Unit = "W")]
        public double Pw_abs_Qrad_pc { get; set; }

        [RentaRo_Property(Title = "Puissance maximale absorbée par les cartes mères seules", Value = "390.0", Min = "0.0", Unit = "W")]
        public double Pw_abs_CM_pc { get; set; }

        [RentaRo_Property(Title = "Puissance électrique absorbée du QRAD en mode veille", Value = "12.0", Min = "0.0", Unit = "W")]
        public double Pw_abs_veille { get; set; }


        #endregion

        #region Alimentation & Régulation

        [RentaRo_Property(Title = "Efficacité du bloc d'alimentation", Value = "0.82", Unit = "-", Min = "0.0", Max = "1.0")]
        public double η_alimentation { get; set; }

        /// <summary>
        /// Has no setter and is excluded from XML, so the attribute's range of 0 to 100 never
        /// applies, and every instance returns 0.1.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fraction de consommation non-valorisable lors des périodes de coupure de signal internet", Value = "0.1", Unit = "%", Min = "0.0", Max = "100.0")]
        public double β_coupure { get { return 0.1; } }         // paramètre obscure à valeur constante .. , en %

        #endregion



        #region IData_Generateur_Instantane_Extension v4.6

        /// <summary>
        /// These fixed values satisfy the interface and cannot be set from input.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Vecteur_Normalise_Chaud; } }
        public double Theta_max_av_IGen { get { return 99.0; } }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage_Seul; } }

        #endregion

    }


}
