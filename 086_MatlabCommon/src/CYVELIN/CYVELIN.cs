using System;
using MatlabCommon;

namespace CYVELIN
{
    /// <summary>
    /// Schnittstelle für die C#-Routinen der Produktrechnung
    /// </summary>
    /// <created>16.12.2011</created>
    /// <changed>21.12.2011</changed>
    public class CYVELIN
    {
        /// <summary>
        /// Datei- und Produktversion
        /// </summary>
        /// <created>21.12.2011</created>
        public string GetVersion()
        {
            // Returns the assembly version of the CYVELIN class, so it reports the build that is
            // actually loaded rather than any version field.
            string _version = typeof(CYVELIN).Assembly.GetName().Version.ToString();
            return _version;
        }

        public CYVELINDefinitions.PWTResult Milazo_PWT(CYVELINDefinitions.AIR air, CYVELINDefinitions.PWT pwt, CYVELINDefinitions.Control control)
        {
            // Passes the call straight on to the plate exchanger calculation; the caller gets back
            // whatever that returns, with no extra checks here.
            CYVELINDefinitions.PWTResult res = MatlabPWT.Milazo_PWT.Fkt(air, pwt, control);
            return res;
        }
        public CYVELINDefinitions.RWTResult Milazo_RWT(CYVELINDefinitions.AIR air, CYVELINDefinitions.RWT rwt, CYVELINDefinitions.Control control)
        {
            // Passes the call straight on to the rotary exchanger calculation, which takes the RWT
            // container.
            CYVELINDefinitions.RWTResult res = MatlabRWT.Milazo_RWT.Fkt(air, rwt, control);
            return res;
        }

        public double rho(double t, double x, double p)
        {
            // Moist air density from temperature, water content and pressure.
            return MatlabCommon.rho.Fkt(t, x, p);
        }
        public double rho_t_rF_p(double t, double rF, double p)
        {
            // Moist air density from temperature, relative humidity and pressure; see rho_t_rF_p
            // for the formula.
            return MatlabCommon.rho_t_rF_p.Fkt(t, rF, p);
        }
    }
}
