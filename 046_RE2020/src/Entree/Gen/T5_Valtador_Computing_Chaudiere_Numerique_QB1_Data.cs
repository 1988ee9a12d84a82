/*
 * Holds the data of a digital boiler generator that heats water, exported under
 * IData_Source_Ballon_Base_Extension for composition and mapped to the XML root named below. Its
 * boiler parameters match those of the distribution class. Get-only properties fix the downstream
 * fluid and the operating type.
 */
using RentaRo;
using RE2020.Entree.IO_Base_Json;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_QB1")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data:
        Data_Object_Base,
        IData_Source_Ballon_Base_Extension
        ,NORBEMEX_Data_Generateur
    {
        #region Constructor
        /// <summary>
        /// Both the constructor and the finalizer have empty bodies, so all state comes from the
        /// base class and the property setters.
        /// </summary>
        public T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data():base()
        {

        }
        
        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data()
        {
            
        }
        #endregion
        #region Membres
        /// <summary>
        /// The Value of 1 is attribute metadata only. Without an initializer, a new object holds 0
        /// here and in every numeric property below until it is set or loaded.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }
        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique", Unit = "kW", Value = "0", Min = "0.0")]
        public double Pnom_chaudiere { get; set; }
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique", Unit = "W", Value = "0", Min = "0.0")]
        public double Paux_chaudiere { get; set; }
        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max_Pmax { get; set; }
        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max { get; set; }
        /// <summary>
        /// A Max of 0 keeps this slope at or below zero. Pnom_chaudiere is in kW, while
        /// Paux_chaudiere and these coefficients use W.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval", Unit = "W/°C", Value = "0.0", Max = "0.0")]
        public double Alpha_Pfou { get; set; }
        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval", Unit = "W/°C", Value = "0.0", Min = "0.0")]
        public double Beta_Pfou { get; set; }
        /// <summary>
        /// This property and the next are get-only, so XmlSerializer skips both. Every instance
        /// reports water downstream and PCP_Th_PAC.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval
        { get => E_Id_Fluide.Eau; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        { get => RT_Types_Fonctionnements_Generateur.PCP_Th_PAC; }

        /// <summary>
        /// Unlike the grey-water generator's property, this one has no XmlIgnore, so it is written
        /// to and read from XML.
        /// </summary>
        public int Id_Parent_Production_Stockage { get; set; }
        #endregion
    }
}
