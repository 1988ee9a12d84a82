/*
 * Serialisable tank storage data: two double arrays, v_z and Theta_initiale_z, beside an integer
 * n_zone that the interface does not tie to their lengths, plus settable scalars.
 */
namespace RT2012.Extensions.Production_Stockage
{
  using RT2012.Extensions.Base;

  public interface NORBEMEX_Data_Ballon_Stockage: NORBEMEX_Data_Base
  {
    double[] v_z { get; set; }

    double[] Theta_initiale_z { get; set; }

    double b_sto_e { get; set; }

    double UA_S { get; set; }

    int n_zone { get; set; }

    double Theta_Max { get; set; }

    double hech_base { get; set; }

    double hech_appoint { get; set; }      
  }
}
