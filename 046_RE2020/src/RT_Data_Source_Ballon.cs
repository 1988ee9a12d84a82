using System;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// RT_Data_Source_Ballon est le fichier de classe support implémentant le concept de source ballon
	/// </summary>
	public abstract class RT_Data_Source_Ballon : RT_Data_Generateur
	{
		/// <summary>
		/// Le générateur
		/// </summary>
		protected internal RT_Data_Generateur m_generateur;
		#region Interface IRentaRo_Base
		/// <summary>
		/// Name and Index are read from and written to m_generateur, so it must be set before
		/// either property is used.
		/// </summary>
		public override string Name
		{
			get
			{
				return (m_generateur.Name);
			}
			set
			{
				m_generateur.Name = value;
			}
		}
		public override int Index
		{
			get
			{
				return (this.m_generateur.Index);
			}
			set
			{
				m_generateur.Index = value;
			}
		}
		#endregion
		#region Constructeur et destructeur
		protected RT_Data_Source_Ballon()
		{
		}
		#endregion
	}
}
