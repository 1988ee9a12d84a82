/*
 * Lists two kinds of electrical production, PV and Cogeneration, with the default values 0 and 1.
 */
using RentaRo;
using RE2020.Extensions.Interfaces_Extension;

namespace RE2020.Postpro_RE2020.PostPro_PEBN
{
	public enum E_PostProTypeProductionElectrique
	{
		PV,
		Cogeneration
	}
}
