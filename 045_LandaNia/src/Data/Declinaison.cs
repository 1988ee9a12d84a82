using System;
using System.Collections.Generic;
using NLua;

namespace LandaNia.Data
{
    /// <summary>
    /// One product variant with its characteristics, read from a unit's "declinaisons" table by
    /// MappingCaisson.
    /// </summary>
    public class Declinaison
    {
        //Sauvegarde du rendement apres injection
        public double rendement = -1;

        //Nom affiché sur la photo/bandeau
        public string nom;

        //label 
        public string label;

        //CNR
        public string code;
        public string codeIsole;
        public string photo;
        public string photo2;
        public string codeMES;
        public string codeMESCollectif;
        public string codePRS;

        //Le piquage est la dimension affichée sur le caisson
        //Exemple Quattrosonic E 300 - D160 le piquage est :160
        public string piquage;

        public string CPP;

        //Dimension A du catalogue
        public string A;

        //Dimension B du catalogue
        public string B;

        //Dimension C du catalogue
        public string C;

        //Jonction à droite/gauche
        public string raccord;

        //Jonction en haut à droite
        public string raccord2;

        //Diamètre de raccord
        public int diamRaccord;

        //Diamètre de rejet
        public int diamRejet;

        //Nombre d'aspiration
        public int nbAspirations;

        //Nombre de pales
        public int nbPales;

        //Caractéristiques en string
        public string libelleAcoustique;

        //Variateurs admissibles
        public string variateurs = string.Empty;

        //Variateurs installé
        public List<string> listeVariateurs = new List<string>();

        //Choix de l'utilisateur
        public string variateurChoisi = "";

        //Planche de paramètres supplémentaires pour la MES
        public string geometrie = "0";

        //Connecteur collectif
        public string connecteurs = "1";

        //Nom et valeur des Caractéristiques
        public List<string> proprietes = new List<string>();
        /// <summary>
        /// Kept index-aligned with proprietes: entry i of each belongs to the same characteristic.
        /// </summary>
        public List<string> valeurs = new List<string>();

        //Caisson alimenté en mono phasé
        public bool monophase = true;

        //Alimenté en ERP
        public bool isErp = true;

        public CaissonResultat caissonResultat;


        /// <summary>
        /// Reference to the object in the embedded LUA Table.
        /// 
        /// Constructor  Caissons/Caisson
        /// </summary>
        public Declinaison(CaissonResultat caissonResultat, string nom, string code, string label, string photo, LuaTable Carac)
        {
            this.code = code;
            this.nom = nom;
            this.label = label;
            this.photo = photo;
            this.caissonResultat = caissonResultat;
            // Without a characteristic table only the identity fields are set and the lists stay
            // empty.
            if (Carac != null)
            {
                foreach (string key in Carac.Keys)
                {
                    // Any value other than "Tri" leaves the variant single phase.
                    if (key == "alimentation")
                    {
                        string alimentation = Carac[key].ToString();
                        if (alimentation == "Tri")
                            this.monophase = false;
                    }
                    if (key == "A")
                        this.A = Carac[key].ToString();
                    if (key == "B")
                        this.B = Carac[key].ToString();
                    if (key == "C")
                        this.C = Carac[key].ToString();
                    // raccord2 defaults to raccord only if still empty; a later "raccord2" key
                    // overwrites it, and an earlier one is kept, so key order does not matter.
                    if (key == "raccord")
                    {
                        this.raccord = Carac[key].ToString();
                        if (this.raccord2 == null || this.raccord2.Length == 0)
                            this.raccord2 = this.raccord;
                    }
                    if (key == "raccord2")
                        this.raccord2 = Carac[key].ToString();
                    // Convert.ToInt32 throws on a non-numeric value, aborting construction of the
                    // variant.
                    if (key == "diamRaccord")
                        this.diamRaccord = Convert.ToInt32(Carac[key]);
                    if (key == "diamRejet")
                        this.diamRejet = Convert.ToInt32(Carac[key]);
                    if (key == "nbAspirations")
                        this.nbAspirations = Convert.ToInt32(Carac[key]);
                    if (key == "nbPales")
                        this.nbPales = Convert.ToInt32(Carac[key]);

                    // Every key, including those already stored above, is also added to the
                    // display list with a unit suffix; unknown keys are assumed to be millimetres.
                    string pretty = key;
                    switch (key.ToUpper())
                    {
                        case "POIDS":
                            pretty += "(Kg)";
                            break;
                        case "INTENSITEPROTECTION":
                            pretty += "(A)";
                            break;
                        case "PUISSANCEMOTEUR":
                            pretty += "(W)";
                            break;
                        case "LWCUISINE":
                        case "LPCUISINE":
                        case "LP2M":
                        case "LWSOUFFLAGE":
                        case "LWCAISSON":
                            pretty += "dB(A)";
                            break;
                        // These two are counts or text, so they get no unit.
                        case "NBASPIRATIONS":
                            break;
                        case "ALIMENTATION":
                            break;
                        default:
                            pretty += "(mm)";
                            break;
                    }
                    proprietes.Add(pretty);
                    valeurs.Add(Carac[key].ToString());
                }
            }
        }

        public override string ToString()
        {
            return this.nom + "-" + this.label;
        }
    }
}
