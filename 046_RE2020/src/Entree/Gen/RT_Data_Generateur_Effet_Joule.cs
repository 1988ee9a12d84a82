using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe de donnée d'un générateur effet Joule.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Effet_Joule")]
	[DataContract]
    [XmlRoot("Generateur_Effet_Joule")]
    [KnownType(typeof(RT_Data_Generateur_Effet_Joule))]
    public class RT_Data_Generateur_Effet_Joule : RT_Data_Generateur, RE2020.Extensions.IRT_Data_Generateur_Instantane
    {
        #region Attributs privés

        /// <summary>
        /// Indice de dimmensionnement du générateur identique.
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// Puissance maximale en kw
        /// </summary>
        private double m_Pmax;

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch;

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        private int m_Idpriorite_Ecs;

        #endregion

        #region Constructeur(s)

        /// <summary>
        /// Constructeur par défaut.
        /// </summary>
        public RT_Data_Generateur_Effet_Joule() : base()
        {
        }

        #endregion

        #region Propriétés 

        /// <summary>
        /// Puissance maximale du générateur électrique (en kW)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
        public double Pmax
        {
            get { return m_Pmax; }
            // No range check: a negative power is stored as given, despite Min "0".
            set { m_Pmax = value; }
        }

        /// <summary>
        /// Indice du dimmensionnement identique.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques",
            Value = "1", Min = "1")]
        public override int Rdim
        {
            // m_Rdim is protected, so subclasses can write it directly and bypass this property.
            // The constructor does not set it, so a new instance holds 0, below the declared Min
            // "1".
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        #region Sortie SMEG Effet Joule

        /// <summary>
        /// Type des services autorisés pour un générateur effet joule
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur effet joule", Value = "1")]
        public Enums.E_Id_FouGen_Mode10 Id_Fou_Gen { get; set; }

        /// <summary>
        /// Indice de priorité en chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            // A new instance holds 0 here and in m_Idpriorite_Ecs, below the declared Min "1",
            // until a value is set or read from XML.
            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en Ecs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs 
        { 
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }

        #endregion
        #endregion
    }
}
