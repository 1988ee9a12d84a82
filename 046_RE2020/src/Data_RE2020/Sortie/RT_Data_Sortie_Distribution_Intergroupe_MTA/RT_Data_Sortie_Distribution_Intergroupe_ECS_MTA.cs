/*
 * Holds five single-precision hourly results for an intergroup domestic hot water distribution.
 * Each is stored in a private field behind a property that only reads or writes it, with no
 * checks. Service_Sortie_Distribution_Intergroupe_ECS_MTA reads these properties and writes them
 * to XML, rounded to one decimal.
 */
namespace RE2020.Data_RE2020.Sortie.RT_Data_Sortie_Distribution_Intergroupe_MTA
{
  public class RT_Data_Sortie_Distribution_Intergroupe_ECS_MTA : RT_Data_Sortie_Base
  {
    /// <summary>
    /// The fields start at 0, so any result never assigned is exported as 0.0 rather than being
    /// left out.
    /// </summary>
    private float m_Mod_pertes_h;
    private float m_Theta_in_prim_h;
    private float m_Theta_out_prim_h;
    private float m_Q_totale_h;
    private float m_Mod_circ_h;

    public RT_Data_Sortie_Distribution_Intergroupe_ECS_MTA ()
    {
    }

    ~RT_Data_Sortie_Distribution_Intergroupe_ECS_MTA ()
    {
    }

    /// <summary>
    /// Any float is accepted, including negative values and NaN. Rounding happens only when the
    /// output service writes it.
    /// </summary>
    public float Mod_pertes_h
    {
      get
      {
        return m_Mod_pertes_h;
      }
      set
      {
        m_Mod_pertes_h = value;
      }
    }

    public float Theta_in_prim_h
    {
      get
      {
        return m_Theta_in_prim_h;
      }
      set
      {
        m_Theta_in_prim_h = value;
      }
    }

    public float Theta_out_prim_h
    {
      get
      {
        return m_Theta_out_prim_h;
      }
      set
      {
        m_Theta_out_prim_h = value;
      }
    }

    public float Q_totale_h
    {
      get
      {
        return m_Q_totale_h;
      }
      set
      {
        m_Q_totale_h = value;
      }
    }

    public float Mod_circ_h
    {
      get
      {
        return m_Mod_circ_h;
      }
      set
      {
        m_Mod_circ_h = value;
      }
    }
  }
}
