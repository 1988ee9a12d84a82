namespace RE2020 {
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    resourceMan = new global::System.Resources.ResourceManager("RE2020.Resources", typeof(Resources).Assembly);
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
        
        internal static string salt {
            get {
                return ResourceManager.GetString("salt", resourceCulture);
            }
        }
        
        internal static string scenario_Centre_commercial_Magasin_ZI {
            get {
                return ResourceManager.GetString("scenario_Centre_commercial_Magasin_ZI", resourceCulture);
            }
        }
        
        internal static string scenario_Creche_Garderie {
            get {
                return ResourceManager.GetString("scenario_Creche_Garderie", resourceCulture);
            }
        }
        
        internal static string scenario_EHPAD {
            get {
                return ResourceManager.GetString("scenario_EHPAD", resourceCulture);
            }
        }
        
        internal static string scenario_Enseignement_Primaire {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Primaire", resourceCulture);
            }
        }
        
        internal static string scenario_Enseignement_Secondaire_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Secondaire_partie_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Enseignement_Secondaire_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Secondaire_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Enseignement_Universite {
            get {
                return ResourceManager.GetString("scenario_Enseignement_Universite", resourceCulture);
            }
        }
        
        internal static string scenario_Entrepot_de_stockage {
            get {
                return ResourceManager.GetString("scenario_Entrepot_de_stockage", resourceCulture);
            }
        }
        
        internal static string scenario_Etablissement_sanitaire_avec_hebergement {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sanitaire_avec_hebergement", resourceCulture);
            }
        }
        
        internal static string scenario_Etablissement_sportif {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sportif", resourceCulture);
            }
        }
        
        internal static string scenario_Etablissement_sportif_municipal {
            get {
                return ResourceManager.GetString("scenario_Etablissement_sportif_municipal", resourceCulture);
            }
        }
        
        internal static string scenario_Gymnase {
            get {
                return ResourceManager.GetString("scenario_Gymnase", resourceCulture);
            }
        }
        
        internal static string scenario_Gymnase_municipal_scolaire {
            get {
                return ResourceManager.GetString("scenario_Gymnase_municipal_scolaire", resourceCulture);
            }
        }
        
        internal static string scenario_Gymnase_salle_de_sport_prive {
            get {
                return ResourceManager.GetString("scenario_Gymnase_salle_de_sport_prive", resourceCulture);
            }
        }
        
        internal static string scenario_Hebergement_occupation_continue__Foyer_JT_ {
            get {
                return ResourceManager.GetString("scenario_Hebergement_occupation_continue__Foyer_JT_", resourceCulture);
            }
        }
        
        internal static string scenario_Hebergement_residence_etudiante__Cite_U_ {
            get {
                return ResourceManager.GetString("scenario_Hebergement_residence_etudiante__Cite_U_", resourceCulture);
            }
        }
        
        internal static string scenario_Hopital_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hopital_partie_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Hopital_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hopital_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_0et_1et_2et_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_0et_1et_2et_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_0et_1et_2et_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_0et_1et_2et_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_1et_2et_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_1et_2et_partie_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_1et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_1et_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_2et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_2et_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_3et_4et_5et_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_4et_5et_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_3et_4et_5et_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_4et_5et_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_3et_4et_partie_jour {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_4et_partie_jour", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_3et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_3et_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Hotel_4et_partie_nuit {
            get {
                return ResourceManager.GetString("scenario_Hotel_4et_partie_nuit", resourceCulture);
            }
        }
        
        internal static string scenario_Immeuble_de_bureaux {
            get {
                return ResourceManager.GetString("scenario_Immeuble_de_bureaux", resourceCulture);
            }
        }
        
        internal static string scenario_Industrie {
            get {
                return ResourceManager.GetString("scenario_Industrie", resourceCulture);
            }
        }
        
        internal static string scenario_Industrie_3_8h_7j_7 {
            get {
                return ResourceManager.GetString("scenario_Industrie_3_8h_7j_7", resourceCulture);
            }
        }
        
        internal static string scenario_logements_collectifs {
            get {
                return ResourceManager.GetString("scenario_logements_collectifs", resourceCulture);
            }
        }
        
        internal static string scenario_maison_individuelle {
            get {
                return ResourceManager.GetString("scenario_maison_individuelle", resourceCulture);
            }
        }
        
        internal static string scenario_Mediatheque {
            get {
                return ResourceManager.GetString("scenario_Mediatheque", resourceCulture);
            }
        }
        
        internal static string scenario_Musee {
            get {
                return ResourceManager.GetString("scenario_Musee", resourceCulture);
            }
        }
        
        internal static string scenario_Restaurant_1repas_par_jour_5j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_1repas_par_jour_5j_sur_7", resourceCulture);
            }
        }
        
        internal static string scenario_Restaurant_2repas_par_jour_6j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_2repas_par_jour_6j_sur_7", resourceCulture);
            }
        }
        
        internal static string scenario_Restaurant_2repas_par_jour_7j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_2repas_par_jour_7j_sur_7", resourceCulture);
            }
        }
        
        internal static string scenario_Restaurant_scolaire_1repas_par_jour_5j7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_scolaire_1repas_par_jour_5j7", resourceCulture);
            }
        }
        
        internal static string scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7 {
            get {
                return ResourceManager.GetString("scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7", resourceCulture);
            }
        }
        
        internal static string scenario_Restauration_en_continue__18h_par_j_7j_sur_7_ {
            get {
                return ResourceManager.GetString("scenario_Restauration_en_continue__18h_par_j_7j_sur_7_", resourceCulture);
            }
        }
        
        internal static string scenario_Salle_de_spectacle {
            get {
                return ResourceManager.GetString("scenario_Salle_de_spectacle", resourceCulture);
            }
        }
        
        internal static string scenario_Transport_Aerogare {
            get {
                return ResourceManager.GetString("scenario_Transport_Aerogare", resourceCulture);
            }
        }
        
        internal static string scenario_Transport_Gare {
            get {
                return ResourceManager.GetString("scenario_Transport_Gare", resourceCulture);
            }
        }
        
        internal static string scenario_Tribunal {
            get {
                return ResourceManager.GetString("scenario_Tribunal", resourceCulture);
            }
        }
        
        internal static string scenario_Universite_Atypique {
            get {
                return ResourceManager.GetString("scenario_Universite_Atypique", resourceCulture);
            }
        }
        
        internal static string scenario_Vestiaires {
            get {
                return ResourceManager.GetString("scenario_Vestiaires", resourceCulture);
            }
        }
    }
}
