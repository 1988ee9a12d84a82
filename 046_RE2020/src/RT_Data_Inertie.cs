/*
 * Holds a group's thermal inertia inputs at three time scales: daily, sequential and annual. Each
 * scale has an inertia class, an equivalent exchange surface and a heat capacity, both per square
 * metre of the group's useful area (SU). RT_Data_Groupe holds one instance in its Inertie
 * property, which is null until assigned.
 */
namespace RE2020
{
	public class RT_Data_Inertie : RT_Data_Objet_Base
	{
		#region RentaRo_Property

		public RT_Data_Inertie() { }
		~RT_Data_Inertie() { }

		/// <summary>
		/// The three blocks repeat one pattern with different letters: q for daily, s for
		/// sequential, a for annual.
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Inertie quotidienne")]
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Inertie quotidienne", Value = "0")]
		public E_Inertie_Quotidienne Type_Inertie_Quotidienne { get; set; }

		/// <summary>
		/// Unit m²/m²SU: for example, 250 m² of exchange surface in a group of 100 m² SU gives 2.5.
		/// </summary>
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe", Unit = "m²/m²SU", Value = "0", Min = "0")]
		public double Amq_surf { get; set; }

		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe", Unit = "kJ/(K.m2)", Value = "0", Min = "0")]
		public double Cmq_surf { get; set; }

		/// <summary>
		/// The attribute default here is "1" while the daily type's is "0"; in both cases the
		/// auto-property starts at the enum default.
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Inertie sequentielle")]
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Inertie sequentielle", Value = "1")]
		public E_Inertie_Sequentielle Type_Inertie_Sequentielle { get; set; }

		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie sequetielle", Unit = "m²/m²SU", Value = "0", Min = "0")]
		public double Ams_surf { get; set; }

		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Capacité thermique sequentielle du groupe ramenée à la surface utile du groupe", Unit = "kJ/(K.m2)", Value = "0", Min = "0")]
		public double Cms_surf { get; set; }

		[GARTARADecoration.RentaRo_Group("Inertie annuelle")]
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Inertie annuelle", Value = "1")]
		public E_Inertie_Annuelle Type_Inertie_Annuelle { get; set; }

		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe au sens de l'inertie annuelle", Unit = "m²/m²SU", Value = "0", Min = "0")]
		public double Ama_surf { get; set; }

		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Capacité thermique annuelle du groupe ramenée à la surface utile du groupe", Unit = "kJ/(K.m2)", Value = "0", Min = "0")]
		public double Cma_surf { get; set; }

		#endregion RentaRo_Property
	}
}
