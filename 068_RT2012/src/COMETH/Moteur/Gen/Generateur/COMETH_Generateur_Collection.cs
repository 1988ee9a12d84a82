/*
 * Typed collection of IMoteur_Generateur built on COMETH_Collection_Base, with no members of its
 * own.
 */
using COMETH.Moteur.Gen.Generateur.Thermodynamique;
using RT2012.Extensions;


namespace COMETH.Moteur.Gen.Generateur
{
	public class COMETH_Generateur_Collection : COMETH_Collection_Base<IMoteur_Generateur>
	{
	}
}
