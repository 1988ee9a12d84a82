/*
 * Computes the yearly circulation-lighting energy for each mobility entry as the constant 2.19 ×
 * mobility × SREF. The constructor fills O_Cef_circ_ecl once.
 */
namespace RE2020.Services.PostProcessing;
internal class PostPro_EclairageCirculation
{
    public double[] O_Cef_circ_ecl { get; set; }
    private double[] m_Mobilite;
    double m_SREF;

    private const double P_ef_circ_ecl = 2.19;
    public PostPro_EclairageCirculation(double[] aMobilite, double aSREF)
    {
        m_Mobilite = aMobilite;
        m_SREF = aSREF;

        O_Cef_circ_ecl = new double[m_Mobilite.Length];
        calcul_Cef_circ_ecl();
    }
    public void calcul_Cef_circ_ecl()
    {
        for (int i = 0; i < m_Mobilite.Length; i++)
        {
            // For example, a mobility of 0.5 and an SREF of 100 give 2.19 × 0.5 × 100 = 109.5.
            O_Cef_circ_ecl[i] = P_ef_circ_ecl * m_Mobilite[i] * m_SREF;
            //[kWh/an]
        }
    }

}
