// Brought from 046_RE2020 (E_Statut_Efficacite_Recuperateur.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace RT2012
{
	/// <summary>
	/// States how a heat recovery unit's Ctrans and Effnom values were obtained, from default
	/// values up to values certified by an accredited body.
	/// </summary>
	public enum E_Statut_Efficacite_Recuperateur
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Au moins une des valeurs de Ctrans ou de Effnom est prise par défaut")]
		ValeurDefaut = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont déclarées par un fabricant")]
		ValeurDeclaree = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont justifiées par un organisme indépendant accrédité")]
		ValeurJustifiee = 2,
		/// <summary>
		/// XmlEnum fixes each member's XML text, so a member can be renamed without breaking files,
		/// but changing a string breaks them.
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont certifiées par un organisme indépendant accrédité")]
		ValeurCertifiee = 3,
	};
}
