/*
 * Accumulates air-inlet and regulator counts for a set of identical dwellings. ajoutEntreeAir
 * looks up the insufflation configuration through CaissonsMain and passes each room field to
 * AddListe. AddListe adds nbLogements to every '+'-separated inlet code in liste and the same
 * amount to the room's regulator code in regulateurs. Both dictionaries belong to the caller and
 * keep growing across calls.
 */
using System;
using System.Collections.Generic;

namespace Caissons
{
    public class EntreeAir
    {

        public static void ajoutEntreeAir(CaissonsMain caissonMain,int typeFlux, string typeVentilationBatiment,string configLogement, int nbLogements,Dictionary<string,int> liste,Dictionary<string,int> regulateurs)
        {
            // Spaces are removed and the text upper-cased before lookup, so Hygro B becomes
            // HYGROB.
            string typeVentilationBatimentUC = typeVentilationBatiment.Replace(" ", "").ToUpper();
            ConfigLogementInsufflation config = caissonMain.getBoucheInsufflation(typeFlux, typeVentilationBatimentUC, configLogement, false);
            // When no configuration is found, nothing is added.
            if (config != null)
            {

                // Séjour fields count against rm, chambre fields against mar.
                AddListe(liste, config.sejour1, nbLogements, regulateurs, config.rm);
                AddListe(liste, config.sejour2, nbLogements, regulateurs, config.rm);
                AddListe(liste, config.chambre1, nbLogements, regulateurs, config.mar);
                AddListe(liste, config.chambre2, nbLogements, regulateurs, config.mar);
                AddListe(liste, config.chambre3, nbLogements, regulateurs, config.mar);
                AddListe(liste, config.chambre4, nbLogements, regulateurs, config.mar);
                AddListe(liste, config.chambre5, nbLogements, regulateurs, config.mar);
                AddListe(liste, config.chambre6, nbLogements, regulateurs, config.mar);
            }
            
        }

        private static void AddListe(Dictionary<string, int> listeEA, string entree, int qte,Dictionary<string, int> regulateurs,string regulateurOuMar)
        {
            if (entree == null) return;
            if (entree.Length == 0) return;
            char[] entrees = { '+' };
            string[] listeEntree = entree.Split(entrees);
            foreach (string entr in listeEntree)
            {
                if (!listeEA.ContainsKey(entr))
                {
                    listeEA.Add(entr, 0);
                }
                listeEA[entr] = listeEA[entr] + qte;
                // The regulator is counted once per inlet code, so entree A+B with qte 4 adds 4 to
                // A, 4 to B and 8 to the regulator.
                if (regulateurOuMar != null && regulateurOuMar.Length > 0)
                {
                    if (!regulateurs.ContainsKey(regulateurOuMar))
                        regulateurs.Add(regulateurOuMar, 0);
                    regulateurs[regulateurOuMar] = regulateurs[regulateurOuMar] + qte;
                }
            }
        }
    }
}
