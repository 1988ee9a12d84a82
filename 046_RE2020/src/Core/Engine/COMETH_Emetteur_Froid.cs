/*
 * Cold emitter that forwards both constructors to the base. Its only addition is Is_Fan_Connected,
 * which neither constructor nor Copy sets, so it starts false.
 */
namespace RE2020.Core.Engine

{
  internal class COMETH_Emetteur_Froid : COMETH_Emetteur, IMoteur_Emetteur_Froid, IMoteur_Emetteur

  {

    private bool m_Is_Fan_Connected;

    public bool Is_Fan_Connected
    {
      get { return m_Is_Fan_Connected; }
      set { m_Is_Fan_Connected = value; }
    }
    

  	public COMETH_Emetteur_Froid(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)

  		: base(aEmetteur, aGroupe)

  	{

  	}

  	public COMETH_Emetteur_Froid()

  		: base()

  	{

  	}

  }

}
