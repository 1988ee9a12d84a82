/*
 * Heat emitter that adds nothing to the base; both constructors forward to COMETH_Emetteur.
 */
namespace RE2020.Core.Engine

{
  internal class COMETH_Emetteur_Chaud : COMETH_Emetteur

  {

  	public COMETH_Emetteur_Chaud(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)

  		: base(aEmetteur, aGroupe)

  	{

  	}

  	public COMETH_Emetteur_Chaud()

  		: base()

  	{

  	}

  }

}
