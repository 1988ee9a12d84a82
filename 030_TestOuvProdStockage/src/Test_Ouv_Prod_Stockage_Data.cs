using System.Xml.Serialization;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;

namespace Test_Ouv_Prod_Stockage
{
	/// <summary>
	/// XML root element for these settings; MEF exports the class as the data half of a storage
	/// production extension, paired with the engine through the DataType metadata string.
	/// </summary>
	[XmlRoot("Test_Ouv_Prod_Stockage_Data")]
	[Export(typeof(IData_Production_Stockage_Extension))]
	public class Test_Ouv_Prod_Stockage_Data : Data_Object_Base, IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
	{
		// Indice de priorité en ECS (1 pour le premier mis en route)
        [RentaRo_Property(Title = "Indice de priorité en ECS", Unit = "-", Value = "1", Min = "1")]
		public int Idpriorite_Ecs { get; set; }

		// Indice de priorité en chauffage (1 pour le premier mis en route)
        [RentaRo_Property(Title = "Indice de priorité en ECS", Unit = "-", Value = "1", Min = "1")]
		public int Idpriorite_Ch { get; set; }

		//source des ballons de base
		public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }
        //source des ballons d'appoint
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }
        //Fonction du générateur
        [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }
        /// <summary>
        /// Alias over Id_Fou_Sto, left out of XML so the mode is written once, under Id_Fou_Sto.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return (RT_Types_Fonctionnements_Generateur)Id_Fou_Sto; } set { Id_Fou_Sto = (RT_Id_FouGen_Mode1)value; } }

        /// <summary>
        /// Not serialized; this list has to be rebuilt after loading from XML.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        //Rdim
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }
        // Fluide aval du générateurRT2012BR-5.1.2
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } }

        //Temp de sortie max
        public double Theta_max_av_IGen { get {return 85.0;} }
	}
}
