using System.Collections.Generic;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe donnée de distribution intergroupe des données d'entrées du Gen_RT
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Distribution_Intergroupe_Froid))]
    [XmlRoot("Distribution_Intergroupe_Froid")]
    public class RT_Data_Distribution_Intergroupe_Froid : RT_Data_Distribution_Intergroupe
    {
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Distribution_Intergroupe_Froid() : base() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Intergroupe_Froid() { }

        #region Accesseurs - Mutateurs

        /// <summary>
        /// Accesseur mutateur du coefficient de transmission thermique linéique spécfique en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Prim_Fr { get; set; }

        /// <summary>
        /// Accesseur mutateur du coefficient de transmission thermique linéique spécfique hors volume chauffé en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Prim_Fr { get; set; }

        /// <summary>
        /// accesseur et mutateur du mode de gestion du circulateur du réseau
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau intergroupe en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_Prim_Fr { get; set; }

        /// <summary>
        /// accesseur et mutateur de la puissance absorbée du circulateur du réseau intergroupe en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau intergroupe en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Pcirc_Prim_Fr { get; set; }
        #endregion
    }

    /// <summary>
    /// Classes collection des données d'entrée pour la distribution intergroupe en froid, idem, ajout de fonction permettant d'accayder à un élemnt de la collection via un numéro d'indice
    /// </summary>
    public class RT_Data_Distribution_Intergroupe_Froid_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// This collection has neither IXmlSerializable nor the Index-based RemoveElementAtIndex
        /// and GetIdAtIndex overrides, so the base class versions apply.
        /// </summary>
        public RT_Data_Distribution_Intergroupe_Froid_Collection() : base() { }
        ~RT_Data_Distribution_Intergroupe_Froid_Collection() { }

        /// <summary>
        /// ACCESSEUR de la liste d'objets au sein de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public RT_Data_Distribution_Intergroupe_Froid this[int aIndice]
        {
            // Position-based access. The cast is to the concrete class, not to an interface, so an
            // element of any other type throws InvalidCastException here.
            get { return (RT_Data_Distribution_Intergroupe_Froid)List[aIndice]; }
        }

        /// <summary>
        /// Fonction ajoutée pour l'ajout d'une distribution intergroupe froid
        /// </summary>
        /// <param name="aDistributionIntergroupeFroid">Distribution intergroupe froid à ajouter</param>
        public void Add(RT_Data_Distribution_Intergroupe_Froid aDistributionIntergroupeFroid)
        {
            // Typed to the concrete class, so only RT_Data_Distribution_Intergroupe_Froid or types
            // derived from it can be added.
            List.Add(aDistributionIntergroupeFroid);
        }
    }
}
