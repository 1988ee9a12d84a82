/*
 * Holds the user-set parameters of a group of identical QB-1 digital boilers, serialised as XML
 * and exported through MEF. The engine class whose export metadata names this type reads it
 * through its Data property, in Run_Ecs, to turn the downstream temperature into the group's
 * available power.
 */
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;

namespace T5_Valtador_Computing_Chaudiere_Numerique_QB1
{
    [XmlRoot("T5_Valtador_Computing_Chaudiere_Numerique_QB1")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]

    public class T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data : Data_Object_Base, IData_Source_Ballon_Base_Extension
    {
        public T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data() { }
        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data() { }

        #region IData_Service_Ebase à rajouter

        /// <summary>
        /// Multiplies one boiler's power: the nominal power below the Theta_max_Pmax threshold
        /// and the linear Alpha/Beta branch above it.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de radiateurs numériques identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        #endregion IData_Service_Ebase à rajouter

        #region IData_Service_Ecs à rajouter

        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        #endregion IData_Service_Ecs à rajouter

        #region Data Chaudiere Numerique QB1

        /// <summary>
        /// Kilowatts per boiler: Run_Ecs multiplies it by Rdim and 1000, so 2 kW with Rdim 3 gives
        /// 6000 W at or below Theta_max_Pmax.
        /// </summary>
        [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique", Unit = "kW", Value = "0", Min = "0.0")]
        public Double Pnom_chaudiere { get; set; }

        /// <summary>
        /// Run_Ecs copies this into Waux_Pro whenever the hour's demand is positive, without
        /// scaling by Rdim.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique", Value = "0", Unit = "W", Min = "0.0")]
        public Double Paux_chaudiere { get; set; }

        [RentaRo_Property(Title = "Température de la source aval maximale pour fournir Pnom_chaudiere", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public Double Theta_max_Pmax { get; set; }

        /// <summary>
        /// Above this, Run_Ecs gives zero power; if it is not above Theta_max_Pmax, the linear
        /// branch is never reached.
        /// </summary>
        [RentaRo_Property(Title = "Température de la source aval maximale de fonctionnement de la chaudière numérique QB-1", Unit = "°C", Value = "0", Min = "0.0", Max = "100.0")]
        public Double Theta_max { get; set; }

        /// <summary>
        /// Capped at zero so power falls as temperature rises; Alpha -50, Beta 5000, 60 °C, Rdim 2
        /// give (-3000+5000)×2 = 4000, with no ×1000 factor.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient directeur de la fonction de perte de puissance en fonction de Theta_Aval", Unit ="W/°C", Value = "0.0", Max = "0.0")]
        public Double Alpha_Pfou { get; set; }

        [RentaRo_Property(Title = "Ordonnée à l'origine de la fonction de perte de puissance en fonction de Theta_Aval", Unit ="W/°C", Value = "0.0", Min = "0.0")]
        public Double Beta_Pfou { get; set; }
        #endregion Data Chaudiere Numerique QB1

        #region Données fixes

        public E_Id_Fluide Id_Fl_Aval
        {

            get { return E_Id_Fluide.Eau; }

        }

        /// <summary>
        /// The engine's Id_Fou_Gen returns this, so the generator reports hot-water duty.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

       
        #endregion Données fixes

    }
}
