using System.Collections.Generic;
using Caissons;

namespace TelviLin
{
    /// <summary>
    /// The building being studied: its dwelling types and ventilation type, checked against the
    /// vent scripts of the calculation library shared by the whole program.
    /// </summary>
    public class Calculs
    {
        public static CaissonsMain caissonsMain;

        public List<LogementSimple> logements = new List<LogementSimple>();
        public string typeVentilation = "Auto";

        /// <summary>
        /// A dwelling type is correct when the scripts know it (they give it a kitchen vent), it
        /// has a bathroom or shower room and a WC, and it counts at least one dwelling.
        /// </summary>
        public bool isConfigurationCorrecte(LogementSimple logement)
        {
            if (logement.code.Length == 0 || logement.nbLogements < 1)
                return false;
            if (logement.nbSdb + logement.nbSdbWc + logement.nbSalleEau < 1 || logement.nbWc + logement.nbSdbWc < 1)
                return false;
            InfoBouche cuisine = caissonsMain.getInfoBouche((int)TypeFlux.simpleFlux, typeVentilation, logement.code, 0, false, false);
            return cuisine.nom.Length > 0;
        }

        /// <summary>
        /// The building is correct when it has at least one dwelling type and every one is correct.
        /// </summary>
        public bool isBatimentCorrect()
        {
            if (logements.Count == 0)
                return false;
            foreach (LogementSimple l in logements)
            {
                if (!isConfigurationCorrecte(l))
                    return false;
            }
            return true;
        }
    }
}
