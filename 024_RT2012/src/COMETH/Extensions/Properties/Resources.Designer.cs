namespace COMETH.Extensions.Properties {
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, comme ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager, mise en cache, utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("COMETH.Extensions.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="13" Nom ="Centre commercial / Magasin ZI" Nb_Occupants="100" Conso_Spe="40" Debit_Occupant="23.5" &gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Centre_commercial_Magasin_ZI {
            get {
                return ResourceManager.GetString("scenario_Centre_commercial_Magasin_ZI", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="9" Nom ="Centre Aéré / Crèche / Garderie" Nb_Occupants="742" Conso_Spe="35" Debit_Occupant="23.5" &gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Creche_Garderie {
            get {
                return ResourceManager.GetString("scenario_Creche_Garderie", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="25" Nom ="Enseignement Primaire" Nb_Occupants="45 " Conso_Spe="90" Debit_Occupant="23.5" &gt;
        ///&lt;ZONE Nom="Enseignement Primaire"/&gt;
        ///&lt;ZONE Nom="Sanitaires Externes"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Enseignement_Primaire {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Primaire", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="26" Nom ="Enseignement Secondaire" Nb_Occupants="45 " Conso_Spe="90" Debit_Occupant="23.5" &gt;
        ///&lt;ZONE Nom="Enseignement Secondaire"/&gt;
        ///&lt;ZONE Nom="Sanitaires Externes"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Enseignement_Secondaire_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Secondaire_partie_jour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="27" Nom ="Enseignement Secondaire - partie nuit" Nb_Occupants="45 " Conso_Spe="90" Debit_Occupant="23.5" &gt;
        ///&lt;ZONE Nom="Enseignement Secondaire"/&gt;
        ///&lt;ZONE Nom="Sanitaires Externes"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Enseignement_Secondaire_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Secondaire_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="28" Nom ="Enseignement Université" Nb_Occupants="30" Conso_Spe="90" Debit_Occupant="23.5" &gt;
        ///&lt;ZONE Nom="Enseignement Universite"/&gt;
        ///&lt;ZONE Nom="Sanitaires Externes"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Enseignement_Universite {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Universite", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="6" Nom ="Entrepot de stockage" Nb_Occupants="156" Conso_Spe="8" Debit_Occupant="23.5"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Entrepot_de_stockage {
            get {
                return ResourceManager.GetString("scenario_Entrepot_de_stockage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE   Valeur="20" Nom ="Résidence médicalisée" Nb_Occupants="0.318" Conso_Spe="35" Debit_Occupant="28.8" &gt;
        ///&lt;ZONE Nom="Résidence médicalisée" Nb_Occupants="21.95"/&gt;
        ///&lt;ZONE Nom="Service - Mouillé"/&gt;
        ///&lt;ZONE Nom="Service - Sec Stockage"/&gt;
        ///&lt;ZONE Nom="Sanitaires"/&gt;
        ///&lt;ZONE Nom="Local d&apos;activités &quot;Mouillé&quot;"/&gt;
        ///&lt;ZONE Nom="Blanchisserie"/&gt;
        ///&lt;ZONE Nom="Local d&apos;activités Sec"/&gt;
        ///&lt;ZONE Nom="Local techniques"/&gt;
        ///&lt;ZONE Nom="Circulation Intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Etablissement_sanitaire_avec_hebergement {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sanitaire_avec_hebergement", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot;?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur=&quot;4 &quot; Nom =&quot;Etablissement sportif (gymnase  municipal  ou privé)&quot; Nb_Occupants=&quot;0.06&quot; Conso_Spe=&quot;70&quot; Debit_Occupant=&quot;28.8&quot; &gt;
        ///&lt;ZONE Nom=&quot;Halle sportive&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Sanitaires externes&quot;/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Etablissement_sportif {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sportif", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="21" Nom ="Etablissement sportif municipal" Nb_Occupants="14" Conso_Spe="5" Debit_Occupant="28.8" &gt;
        ///&lt;ZONE Nom="hall sportif"/&gt;
        ///&lt;ZONE Nom="communs"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Etablissement_sportif_municipal {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sportif_municipal", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="12 " Nom ="Hébergement : occupation continue (Foyer, JT)" Nb_Occupants="15" Conso_Spe="70" Debit_Occupant="28.8"  &gt;
        ///&lt;ZONE Nom="3 chambres"/&gt;
        ///&lt;ZONE Nom="sanitaires externes"/&gt;
        ///&lt;ZONE Nom="local ménage"/&gt;
        ///&lt;ZONE Nom="cuisine"/&gt;
        ///&lt;ZONE Nom="blanchisserie"/&gt;
        ///&lt;ZONE Nom="réserve alimentaire"/&gt;
        ///&lt;ZONE Nom="laverie externe"/&gt;
        ///&lt;ZONE Nom="local technique ascenceur"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hebergement_occupation_continue__Foyer_JT_ {
            get {
                return ResourceManager.GetString("scenario_Hebergement_occupation_continue__Foyer_JT_", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="11 " Nom ="Hébergement : résidence étudiante (cité U)" Nb_Occupants="20" Conso_Spe="50" Debit_Occupant="28.8"  &gt;
        ///&lt;ZONE Nom="12 chambres"/&gt;
        ///&lt;ZONE Nom="sanitaires externes"/&gt;
        ///&lt;ZONE Nom="local ménage"/&gt;
        ///&lt;ZONE Nom="Chaufferie"/&gt;
        ///&lt;ZONE Nom="Circulation Intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hebergement_residence_etudiante__Cite_U_ {
            get {
                return ResourceManager.GetString("scenario_Hebergement_residence_etudiante__Cite_U_", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="18" Nom ="Hôpital partie jour" Nb_Occupants="1.1 " Conso_Spe="40" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Pharmacie"/&gt;
        ///&lt;ZONE Nom="Local médicaux"/&gt;
        ///&lt;ZONE Nom="Laboratoire"/&gt;
        ///&lt;ZONE Nom="Service - Mouillé"/&gt;
        ///&lt;ZONE Nom="Service - Sec Stockage"/&gt;
        ///&lt;ZONE Nom="Sanitaires"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;ZONE Nom="Circulation sanitaire"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hopital_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hopital_partie_jour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="17" Nom ="Hôpital partie nuit" Nb_Occupants="0.3" Conso_Spe="30" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Service - Sec"/&gt;
        ///&lt;ZONE Nom="Service - Sec Non résidentiel"/&gt;
        ///&lt;ZONE Nom="Service - Sec Stockage"/&gt;
        ///&lt;ZONE Nom="Service - Mouillé"/&gt;
        ///&lt;ZONE Nom="Sanitaires"/&gt;
        ///&lt;ZONE Nom="Local d&apos;activités &quot;Mouillé&quot;"/&gt;
        ///&lt;ZONE Nom="Local d&apos;activités Sec"/&gt;
        ///&lt;ZONE Nom="Blanchisserie"/&gt;
        ///&lt;ZONE Nom="Local techniques"/&gt;
        ///&lt;ZONE Nom="Circulation Intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hopital_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hopital_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="2" Nom ="Hôtel 1 et 2* - partie jour" Nb_Occupants="0.066" Conso_Spe="25" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Laverie Interne"/&gt;
        ///&lt;ZONE Nom="Séjour - cuisinette"/&gt;
        ///&lt;ZONE Nom="Autres espaces"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_1et_2et_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_1et_2et_partie_jour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="1" Nom ="Hôtel 1 étoile - partie nuit" Nb_Occupants="0.066" Conso_Spe="35" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Chambres"/&gt;
        ///&lt;ZONE Nom="Portions Dessert / Repas"/&gt;
        ///&lt;ZONE Nom="Accueil"/&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Office interne"/&gt;
        ///&lt;ZONE Nom="Laverie interne"/&gt;
        ///&lt;ZONE Nom="Lingerie"/&gt;
        ///&lt;ZONE Nom="Sanitaires externes"/&gt;
        ///&lt;ZONE Nom="Sanitaires internes"/&gt;
        ///&lt;ZONE Nom="Circula chambres ascenseur"/&gt;
        ///&lt;ZONE Nom="Circula chambres rez de chaussée"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_1et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_1et_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="3" Nom ="Hôtel 2 étoile - partie nuit" Nb_Occupants="0.066" Conso_Spe="35" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Chambres"/&gt;
        ///&lt;ZONE Nom="Portions Dessert / Repas"/&gt;
        ///&lt;ZONE Nom="Accueil"/&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Office interne"/&gt;
        ///&lt;ZONE Nom="Laverie interne"/&gt;
        ///&lt;ZONE Nom="Lingerie"/&gt;
        ///&lt;ZONE Nom="Sanitaires externes"/&gt;
        ///&lt;ZONE Nom="Sanitaires internes"/&gt;
        ///&lt;ZONE Nom="Circula chambres ascenseur"/&gt;
        ///&lt;ZONE Nom="Circula chambres rez de chaussée"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_2et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_2et_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="4" Nom ="Hôtel 3 et 4 * - partie jour" Nb_Occupants="0.087" Conso_Spe="25" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Salle de petit-déjeuner"/&gt;
        ///&lt;ZONE Nom="Office interne"/&gt;
        ///&lt;ZONE Nom="Balnéothérapie"/&gt;
        ///&lt;ZONE Nom="Laverie interne"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_3et_4et_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_4et_partie_jour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="5" Nom ="Hôtel 3 étoile - partie nuit" Nb_Occupants="0.079" Conso_Spe="40" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Chambres"/&gt;
        ///&lt;ZONE Nom="Portions Dessert / Repas"/&gt;
        ///&lt;ZONE Nom="Accueil"/&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Office interne"/&gt;
        ///&lt;ZONE Nom="Laverie interne"/&gt;
        ///&lt;ZONE Nom="Lingerie"/&gt;
        ///&lt;ZONE Nom="Sanitaires externes"/&gt;
        ///&lt;ZONE Nom="Sanitaires internes"/&gt;
        ///&lt;ZONE Nom="Circula chambres"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_3et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="5" Nom ="Hôtel 4 étoile - partie nuit" Nb_Occupants="0.098" Conso_Spe="45" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Chambres"/&gt;
        ///&lt;ZONE Nom="Portions Dessert / Repas"/&gt;
        ///&lt;ZONE Nom="Accueil"/&gt;
        ///&lt;ZONE Nom="Salle plurivalente"/&gt;
        ///&lt;ZONE Nom="Office interne"/&gt;
        ///&lt;ZONE Nom="Lingerie"/&gt;
        ///&lt;ZONE Nom="Sanitaires externes"/&gt;
        ///&lt;ZONE Nom="Sanitaires internes"/&gt;
        ///&lt;ZONE Nom="Circula chambres"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Hotel_4et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_4et_partie_nuit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="25" Nom ="Immeuble de bureaux" Nb_Occupants="_" Conso_Spe="90" Debit_Occupant="23.5"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Immeuble_de_bureaux {
            get {
                return ResourceManager.GetString("scenario_Immeuble_de_bureaux", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="29" Nom ="Industrie : 8h à 18h" Nb_Occupants="_ personne" Conso_Spe="90" Debit_Occupant="23.5"&gt;
        ///&lt;ZONE Nom="Atelier à pièces moyennes" Type_Ventil="2"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure" Type_Ventil="2"/&gt;
        ///&lt;ZONE Nom="Atelier réception, stockage et expédition" Type_Ventil="2"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Industrie {
            get {
                return ResourceManager.GetString("scenario_Industrie", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="30" Nom ="Industrie : 3*8h 7/7j" Nb_Occupants="_ personne" Conso_Spe="90" Debit_Occupant="23.5"&gt;
        ///&lt;ZONE Nom="Atelier à pièces moyennes" Type_Ventil="2"/&gt;
        ///&lt;ZONE Nom="Circulation intérieure" Type_Ventil="2"/&gt;
        ///&lt;ZONE Nom="Atelier réception, stockage et expédition" Type_Ventil="2"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Industrie_3_8h_7j_7 {
            get {
                return ResourceManager.GetString("scenario_Industrie_3_8h_7j_7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="1" Nom ="Logements  collectifs"   Nb_Occupants="75" Conso_Spe="150" Debit_Occupant="28.8"  &gt;
        ///&lt;ZONE Nom="patio palier" Type_Ventil="2" Type_Gradient="2"/&gt;
        ///&lt;ZONE Nom="circulations verticales" Type_Ventil="2" Type_Gradient="2"/&gt;
        ///&lt;ZONE Nom="Hall entrée" Type_Ventil="2" Type_Gradient="8"/&gt;
        ///&lt;ZONE Nom="sanitaires externes 2" Type_Ventil="2" Type_Gradient="9"/&gt;
        ///&lt;ZONE Nom="local vélos" Type_Ventil="2" Type_Gradient="3"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_logements_collectifs {
            get {
                return ResourceManager.GetString("scenario_logements_collectifs", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="0" Nom ="Maison individuelle" Nb_Occupants="66.5" Conso_Spe="150" Debit_Occupant="28.8" &gt;
        ///&lt;ZONE Nom="Palier" Type_Ventil="2" Type_Gradient="9"/&gt;
        ///&lt;ZONE Nom="Circulation" Type_Ventil="2" Type_Gradient="9"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_maison_individuelle {
            get {
                return ResourceManager.GetString("scenario_maison_individuelle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot;?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur=&quot;10 &quot; Nom =&quot;Musée&quot; Nb_Occupants=&quot;150&quot; Conso_Spe=&quot;5&quot; Debit_Occupant=&quot;28.8&quot; &gt;
        ///&lt;ZONE Nom=&quot;Exposition permanente (musée)&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Exposition temporaire (musée)&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Métrologie&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Réserve alimentaire&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Etiquetage et Emballage&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Métrologie&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Stockage produits finis&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Stockage matières premières&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Local technique&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Sanitaires externes&quot;/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Musee {
            get {
                return ResourceManager.GetString("scenario_Musee", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="1" Nom ="Restaurant : 1 repas / jour 5j/7" Nb_Occupants="20" Conso_Spe="100" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restaurant_1repas_par_jour_5j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_1repas_par_jour_5j_sur_7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="3" Nom ="Restaurant : 2 repas / jour 6j/7" Nb_Occupants="23" Conso_Spe="100" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restaurant_2repas_par_jour_6j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_2repas_par_jour_6j_sur_7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="4" Nom ="Restaurant : 2 repas / jour 7j/7" Nb_Occupants="23" Conso_Spe="110" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restaurant_2repas_par_jour_7j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_2repas_par_jour_7j_sur_7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="2" Nom ="Restaurant scolaire : 1 repas / jour 5j/7" Nb_Occupants="60" Conso_Spe="100" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restaurant_scolaire_1repas_par_jour_5j7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_scolaire_1repas_par_jour_5j7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="5" Nom ="Restaurant scolaire : 3 repas / jour 5j/7 " Nb_Occupants="60" Conso_Spe="100" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="2" Nom ="Restauration en continue (18h par j 7j/7)" Nb_Occupants="23" Conso_Spe="140" Debit_Occupant="31.2"&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Restauration_en_continue__18h_par_j_7j_sur_7_ {
            get {
                return ResourceManager.GetString("scenario_Restauration_en_continue__18h_par_j_7j_sur_7_", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="8" Nom ="Salle de spectacle" Nb_Occupants="75" Conso_Spe="5" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Salle de spectacle" Nb_Occupants="250"/&gt;
        ///&lt;ZONE Nom="Sanitaires externes"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Salle_de_spectacle {
            get {
                return ResourceManager.GetString("scenario_Salle_de_spectacle", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="16 " Nom ="Transport : aérogare" Nb_Occupants="200" Conso_Spe="15" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Salle d&apos;attente (aérogare)"/&gt;
        ///&lt;ZONE Nom="Bagagerie"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Transport_Aerogare {
            get {
                return ResourceManager.GetString("scenario_Transport_Aerogare", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version="1.0" encoding="utf-8"?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur="24" Nom ="Transport : gare" Nb_Occupants="100" Conso_Spe="35" Debit_Occupant="28.8"&gt;
        ///&lt;ZONE Nom="Hall attente gare"/&gt;
        ///&lt;ZONE Nom="Administration"/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Transport_Gare {
            get {
                return ResourceManager.GetString("scenario_Transport_Gare", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot;?&gt;
        ///&lt;ENTREE_DONNEES&gt;
        ///&lt;USAGE Valeur=&quot;7 &quot; Nom =&quot;Tribunal&quot; Nb_Occupants=&quot;20&quot; Conso_Spe=&quot;70&quot; Debit_Occupant=&quot;28.8&quot; &gt;
        ///&lt;ZONE Nom=&quot;Salle audience 1&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Salle audience 2&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Sanitaires externes&quot;/&gt;
        ///&lt;ZONE Nom=&quot;Communs&quot;/&gt;
        ///&lt;/USAGE&gt;
        ///&lt;/ENTREE_DONNEES&gt;.
        /// </summary>
        internal static string scenario_Tribunal {
            get {
                return ResourceManager.GetString("scenario_Tribunal", resourceCulture);
            }
        }
    }
}
