/*
 * Describes one storage production unit: its generator function, its priority ranks for hot water
 * and for heating, and two collections of base and backup sources. The constructor creates both
 * collections so they are present on a new object, and the finaliser clears the references. Only
 * the function and the two priority properties carry DataMember, so a data-contract serializer
 * writes those and not the collections.
 */
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.ComponentModel.Composition;

using RentaRo;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;

namespace RT2012.Entree.Gen
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RT2012.Entree.Gen.RT_Data_Production_Stockage")]
	[DataContract]
	[XmlRoot("Production_Stockage")]
	[KnownType(typeof(RT_Data_Production_Stockage))]
	public class RT_Data_Production_Stockage :
		RT_Data_Ballon_Base,
		Extensions.Production_Stockage.IRT_Data_Production_Stockage
	{
		private int m_Idpriorite_Ch;
		private int m_Idpriorite_Ecs;
		private Data_Source_Ballon_Base_Collection m_Base_Generateur_Collection;
		private Data_Source_Ballon_Appoint_Collection m_Appoint_Generateur_Collection;

		#region Enonces_XML
		[RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
		[DataMember]
		public override RT_Id_FouGen_Mode1 Id_Fou_Sto
		{
			get;
			set;
		}

		/// <summary>
		/// The setter stores any int. The Min of 1 in the attribute is metadata and is not checked
		/// here.
		/// </summary>
		[RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
		[DataMember]
		public int Idpriorite_Ecs
		{
			get
			{
				return m_Idpriorite_Ecs;
			}
			set
			{
				m_Idpriorite_Ecs = value;
			}
		}

		[RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
		[DataMember]
		public int Idpriorite_Ch
		{
			get
			{
				return m_Idpriorite_Ch;
			}
			set
			{
				m_Idpriorite_Ch = value;
			}
		}

		
		public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
		{
			get
			{
				return m_Base_Generateur_Collection;
			}
			set
			{
				m_Base_Generateur_Collection = value; 
			}
		}

		
		public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
		{
			get
			{
				return m_Appoint_Generateur_Collection;
			}
			set
			{
				m_Appoint_Generateur_Collection = value;
			}
		}
		#endregion Enonces_XML

		/// <summary>
		/// Both collections are created here, so their properties return empty collections rather
		/// than null unless a caller assigns null.
		/// </summary>
		public RT_Data_Production_Stockage()
			: base()
		{
			m_Base_Generateur_Collection = new Data_Source_Ballon_Base_Collection();
			m_Appoint_Generateur_Collection = new Data_Source_Ballon_Appoint_Collection();
		}

		~RT_Data_Production_Stockage()
		{
			m_Base_Generateur_Collection = null;
			m_Appoint_Generateur_Collection = null;
		}
	}
}
