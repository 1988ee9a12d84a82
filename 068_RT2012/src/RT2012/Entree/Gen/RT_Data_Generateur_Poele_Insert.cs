/*
 * Stores the inputs of a stove or insert unit: nominal power, the count of identical units, mean
 * efficiency, fan auxiliary power, heating priority and main wood fuel type. Every value except
 * TypeCombustibleBois sits in a backing field, and the setters store whatever they receive without
 * checking the bounds given in the attributes. Unlike the other instantaneous generators in this
 * folder, it has no hot-water priority index.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    //Provient de rt_data_gen_po_insert

    [ClassInterface(ClassInterfaceType.AutoDual),
    ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Poele_Insert"),
    DataContract, KnownType(typeof(RT_Data_Generateur_Poele_Insert)), XmlRoot("Generateur_Poele_Insert")]
    public class RT_Data_Generateur_Poele_Insert : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region "Objets Underlying"
        /// <summary>
        /// Protected backing for the overridden Rdim, which subclasses can reach directly.
        /// </summary>
        protected int m_Rdim;
		#endregion
		#region "Constructeur"
		public RT_Data_Generateur_Poele_Insert() { }
        ~RT_Data_Generateur_Poele_Insert() { }
		#endregion
		#region "Valeurs Getter/Setter"
		double m_Pngen;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance nominale de l'appareil", Unit = "kW", Value = "0", Min = "0")]
        public double Pngen
        {
            get { return m_Pngen; }
            set { m_Pngen = value; }
        }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// A percentage bounded 0 to 100 in its metadata, so a value of 85 means 85 % and not 0.85.
        /// </summary>
        double m_Eta_H_sys_N;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Rendement moyen", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double Eta_H_sys_N
        {
            get { return m_Eta_H_sys_N; }
            set { m_Eta_H_sys_N = value; }
        }

        /// <summary>
        /// Given in watts, while Pngen above is in kilowatts: a 1.5 kW unit with a 30 W fan is
        /// stored as Pngen = 1.5 and Pauxvent = 30.
        /// </summary>
        double m_Pauxvent;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance des auxiliaires (ventilateur)", Unit = "W", Value = "0", Min = "0")]
        public double Pauxvent
        {
            get { return m_Pauxvent; }
            set { m_Pauxvent = value; }
        }

        int m_Idpriorite_Ch;
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type de combustible bois principal (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        #endregion
    }
}
