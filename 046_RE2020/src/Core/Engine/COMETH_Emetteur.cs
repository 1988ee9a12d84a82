/*
 * Abstract base for heat and cold emitters that holds per-emitter parameters, mostly copied from a
 * NORBEMEX_Emetteur. The source constructor fills them through Copy, while the parameterless
 * constructor sets fixed defaults instead. Rat_eff, Psys and A_eff are written by neither
 * constructor nor Copy, so callers must set them separately.
 */
using System;




namespace RE2020.Core.Engine

{
internal abstract class COMETH_Emetteur : COMETH_Objet

{

	/// <summary>
	/// These 0.5 initializers act only as the starting values. The parameterless constructor
	/// replaces Pem_conv, Psd and Rat_em with 1.0, and Copy overwrites everything from the source.
	/// </summary>
	private double m_Pem_conv = 0.5;

	private double m_Psd = 0.5;

	private double m_Cem = 1.0;

	private double m_Rat_em = 0.5;

	private double m_Dela_Temp_vt = 0.0;

	private double m_Dela_Temp_vs = 0.0;

	private double m_Dela_presence_ch = 0.0;

	private double m_Per_dos = 0.0;

	private bool m_IsConnectedToBoucheConduit = false;

	private int m_IdBoucheConduit = 0;

  /// <summary>
  /// Rat_eff, Psys and A_eff stay at their initial values until something outside this class
  /// assigns them.
  /// </summary>
  double m_Rat_eff = 0;

  public double Rat_eff
  {
    get { return m_Rat_eff; }
    set { m_Rat_eff = value; }
  }

  double m_Psys = 0;

  public double Psys
  {
    get { return m_Psys; }
    set { m_Psys = value; }
  }

  double m_A_eff;

  public double A_eff
  {
    get { return m_A_eff; }
    set { m_A_eff = value; }
  }

  protected COMETH_Emetteur(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)

	{

		Copy(aEmetteur, aGroupe);

	}

	/// <summary>
	/// Defaults differ from the field initializers: Pem_conv, Psd and Rat_em become 1.0 rather than
	/// 0.5, Cem is 1.0, and the three delta values and Per_dos are 0.
	/// </summary>
	protected COMETH_Emetteur()

	{

		m_Cem = 1.0;

		m_Dela_Temp_vs = 0.0;

		m_Dela_Temp_vt = 0.0;

		m_Dela_presence_ch = 0.0;

		m_Pem_conv = 1.0;

		m_Per_dos = 0.0;

		m_Psd = 1.0;

		m_Rat_em = 1.0;

	}

	public double Pem_conv

	{

		get

		{

			return m_Pem_conv;

		}

		set

		{

			m_Pem_conv = value;

		}

	}

	public double Psd

	{

		get

		{

			return m_Psd;

		}

		set

		{

			m_Psd = value;

		}

	}

	public double Rat_em

	{

		get

		{

			return m_Rat_em;

		}

		set

		{

			m_Rat_em = value;

		}

	}

	public double Per_dos

	{

		get

		{

			return m_Per_dos;

		}

		set

		{

			m_Per_dos = value;

		}

	}

	public double Cem

	{

		get

		{

			return m_Cem;

		}

		set

		{

			m_Cem = value;

		}

	}

	public double Dela_Temp_vs

	{

		get

		{

			return m_Dela_Temp_vs;

		}

		set

		{

			m_Dela_Temp_vs = value;

		}

	}

	public double Dela_presence_ch

	{

		get

		{

			return m_Dela_presence_ch;

		}

		set

		{

			m_Dela_presence_ch = value;

		}

	}

	public double Dela_Temp_vt

	{

		get

		{

			return m_Dela_Temp_vt;

		}

		set

		{

			m_Dela_Temp_vt = value;

		}

	}

	public bool IsConnectedToBoucheConduit

	{

		get

		{

			return m_IsConnectedToBoucheConduit;

		}

		set

		{

			m_IsConnectedToBoucheConduit = value;

		}

	}

	public int IdBoucheConduit

	{

		get

		{

			return m_IdBoucheConduit;

		}

		set

		{

			m_IdBoucheConduit = value;

		}

	}

	/// <summary>
	/// aGroupe is not read here, and aEmetteur must be non-null. The source properties named
	/// Delta_* land in the Dela_* fields, and Rat_eff, Psys and A_eff keep their previous values.
	/// </summary>
	public void Copy(NORBEMEX_Emetteur aEmetteur, NORBEMEX_Groupe aGroupe)

	{

		m_Psd = aEmetteur.Psd;

		m_Pem_conv = aEmetteur.Pem_conv;

		m_Cem = aEmetteur.Cem;

		m_Dela_Temp_vs = aEmetteur.Delta_Temp_vs;

		m_Dela_Temp_vt = aEmetteur.Delta_Temp_vt;

		m_Dela_presence_ch = aEmetteur.Delta_presence_ch;

		m_Per_dos = aEmetteur.Per_dos;

		m_Rat_em = aEmetteur.Rat_em;

		gh = aEmetteur.Index;

		m_IdBoucheConduit = aEmetteur.IdBoucheConduit;

		m_IsConnectedToBoucheConduit = aEmetteur.IsConnectedToBoucheConduit;

	}

}

}
