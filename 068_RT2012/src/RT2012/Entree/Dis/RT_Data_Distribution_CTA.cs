/*
 * Holds the shared inputs of a CTA distribution network: network type, network lengths inside and
 * outside heated volume, a residual cooling flow, and integer indices for a generation and a
 * buffer space. Each value is a plain auto-property, and the RentaRo attributes only carry titles,
 * units, defaults and minimums as metadata.
 */
using System;


using System.Runtime.Serialization;


using RentaRo;
using RT2012.Extensions;
using RT2012.Entree;
using RT2012.Entree.Dis;


namespace RT2012.Entree.Dis
{
    public abstract class RT_Data_Distribution_CTA : RT_Data_Objet_Base
    {

        public RT_Data_Distribution_CTA()
        {
        }

        /// <summary>
        /// The empty finalizer still makes every instance finalizable, so the garbage collector
        /// queues each one once before reclaiming it.
        /// </summary>
        ~RT_Data_Distribution_CTA()
        {
        }

        #region Distribution: Declarations

        [RentaRo_Group("Configuration du réseau")]
        [DataMember]
        [RentaRo_Property(Title = "Type de réseau de distribution de CTA", Value = "0")]
        public E_Type_2nd Type_2nd { get; set; }

        /// <summary>
        /// Min 0 on Lvc and Lhvc lives only in attribute metadata; the setters store any double.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lvc { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lhvc { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent, en refroidissement", Unit = "m3/h", Value = "0")]
        public double Q2nd_Resid { get; set; }

        #endregion

        #region Generation : Variables

        /// <summary>
        /// Stores an index rather than an object reference; the Link path in the attribute names
        /// the project element it refers to.
        /// </summary>
        [RentaRo_Group("Génération de distribution")]
        [RentaRo_Link(Title="Indice de génération", Link="projet/generation")]
        public int Id_Gen { get; set; }

        #endregion

        #region Espace Tampon: Declarations

        /// <summary>
        ///  Indice de l'espace tampon attache a la distribution second oeuvre
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }

        #endregion

    }
}
