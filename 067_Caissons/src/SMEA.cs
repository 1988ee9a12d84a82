/*
 * Holds SMEA rows per dwelling type and looks up an smea value; the lookup ignores the list's own
 * rows and asks caissonMain.getBoucheInsufflation for a matching vent instead.
 */
using System;
using System.Collections.Generic;



using Caissons;
using braretia.Eng35.Lanvorix; // This is the new dll's namespace

namespace Caissons
{
    public class SmeaCollectif
    {
        public string typeHabitation;
        public int nbSdb;
        public int nbWc;
        public double smeaAuto;
        public double smeaHygroA;
        public double smeaHygroB;
        public double smeaHygroGaz;
        public SmeaCollectif(string typeHabitation, int nbSdb, int nbWc, double smeaAuto, double smeaHygroA, double smeaHygroB, double smeaHygroGaz)
        {
            this.typeHabitation = typeHabitation;
            this.nbSdb = nbSdb;
            this.nbWc = nbWc;
            this.smeaAuto = smeaAuto;
            this.smeaHygroA = smeaHygroA;
            this.smeaHygroB = smeaHygroB;
            this.smeaHygroGaz = smeaHygroGaz;
        }
    }

    public class ListSmeaCollectif : List<SmeaCollectif>
    {
        public double get(Caissons.CaissonsMain caissonMain, int typeFlux, string typeVentilationBatiment, string configLogement)
        {
            // Removes spaces and upper-cases the text, so "Hygro B" and "hygroB" both become
            // "HYGROB"; a null typeVentilationBatiment throws here.
            var typeVentilationBatimentNorm = typeVentilationBatiment.Replace(" ", "").ToUpper();
            // The match depends on flow type, the normalised ventilation type and the dwelling
            // configuration, with false passed as the last argument.
            var bouche = caissonMain.getBoucheInsufflation(typeFlux, typeVentilationBatimentNorm, configLogement,false);
            if (bouche != null)
                return bouche.smea;
            // When no vent matches, the result is 0 rather than an error.
            return 0;
        }
    }

}
