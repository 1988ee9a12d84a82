/*
 * Describes a QB-1 digital boiler used as a hot-water source for a base tank, built on
 * Data_Object_Base and serialized under the T5_Valtador_Computing_Chaudiere_Numerique_QB1 root. It
 * stores the unit count, ECS priority, nominal and auxiliary power, temperature limits and the two
 * coefficients of the power-loss line. Fluid, service and season are fixed get-only values.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_QB1")]
    public class T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data : Data_Object_Base, IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur,
                                                                    IRT_Data_Source_Ballon_Base, IRT_Data_Generateur, IData_Extension, IData_Service_ECS
    {

        public T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data() : base()
        {

        }
        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data()
        {

        }

        #region Groupe 0

        /// <summary>
        /// Settable count of identical units, at least 1, stored in XML.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques",
            Value = "1", Min = "1")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en Ecs",
            Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique",
            Unit = "kW", Value = "0", Min = "0.0")]
        public double Pnom_chaudiere { get; set; }

        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique",
            Unit = "W", Value = "0", Min = "0.0")]
        public double Paux_chaudiere { get; set; }

        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere",
            Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max_Pmax { get; set; }

        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1",
            Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public double Theta_max { get; set; }

        /// <summary>
        /// The attribute ranges cap this slope at 0, and Beta_Pfou's range floors the intercept at
        /// 0.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval",
            Unit = "W/°C", Value = "0.0", Max = "0.0")]
        public double Alpha_Pfou { get; set; }

        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval",
            Unit = "W/°C", Value = "0.0", Min = "0.0")]
        public double Beta_Pfou { get; set; }

        #endregion

        #region Code

        /// <summary>
        /// Get-only, so XmlSerializer skips this and Id_Fou_Gen.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;

        /// <summary>
        /// Public and without XmlIgnore, so here it is written to and read from XML.
        /// </summary>
        public int Id_Parent_Production_Stockage { get; set; }


        /// <summary>
        /// Always Annuel; the empty private setter makes it read-only in practice.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get => E_Id_Saisonnier_ECS.Annuel; private set { } }
        #endregion
    }
}
