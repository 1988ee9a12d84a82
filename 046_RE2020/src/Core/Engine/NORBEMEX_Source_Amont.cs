using RE2020.Math_GARTARA;

#pragma warning disable CA1069, CS8981, CS0108
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface d'un organe de source amont.
    /// Toutes les puissances sont en valeur absolue, sauf lorsque elles sont à récupérer.
    /// </summary>
    interface NORBEMEX_Source_Amont : IObjetBase
    {
        /// <summary>
        /// With CS0108 silenced, a member that shares a name with one in IObjetBase hides it
        /// silently. Id_Et is get-only, unlike the other identifiers here.
        /// </summary>
        int Id_Et { get; }							// Numéro d'état -1 indique qu'il n'y a pas d'état 
                                                    // défini.
        int Id_SF_Extraction { get; set; }		// Numéro de SF d'ou on aspire l'air neuf

        RT_Type_Fluide Id_Fl_Amont { get; set; }	// Id du type de fluide
        RT_Source_Amont_Eau Idamont_Eau_Type { get; set; }
        RT_Types_Source_Amont_Air Source_Amont_Air { get; set; }
        RT_Gestion_Captage Idgestion_Captage { get; set; }
        RT_Type_Generateur_Fr IdTour_Refroidissement { get; set; }
        double Pvent_Gaine { get; set; }
        double Delta_Theta_Evap_Ch { get; set; }
        double Delta_Theta_Cond_Fr { get; set; }
        double Ppompes_Tour { get; set; }
        double Pvent_Tour { get; set; }	// Puissance du ventilateur de la Tour 
        double Delta_Theta_Tour { get; set; }	// Ecart de température de la tour (entrée sortie)T sa 
                                                // >theta de l'air neuf	
        double Theta_Es_Tour_Consigne { get; set; }
        double Ppompes_Cap { get; set; }		// Puissance Electrique "cumulée" des pompes du 
                                                // forage pour une nappe, ou du captage (horizontal, 
                                                // échangeur...)
        double Ppompes_Inter { get; set; }		//Puissance Electrique "cumulée" des pompes du 
                                                //circuit intermédiaire
        int Idmois_Mini { get; set; }			//Id Mois " le plus froid" pour le calcul de la qualité de freecooling
        /// <summary>
        /// Minimum and maximum limits are separate settable values; nothing here keeps the minimum
        /// below the maximum.
        /// </summary>
        double Theta_Min_Source { get; set; }	// Température minimale possible de la nappe	
        double Theta_Max_Source { get; set; }	// Température maximale possible de la nappe	
        double Theta_Min_Boucle { get; set; }	// Température Minimale du Circuit Intermédiaire	
        double Theta_Max_Boucle { get; set; }	// Température maximale du Circuit Intermédiaire	
        double Rb { get; set; }	// Résistance échangeur/boucle
        double L { get; set; }				// Longueur d'un forage en (m)
        double Qv_nappe_nom { get; set; }			// débit volumique nominal (Dm3/h)
        double Qv_inter_nom { get; set; }		// débit volumique nominal du circuit intermédiare (Dm3/h)
        double Qv_nom_tour { get; set; }	// Q volumique nominal de la Tour
        double Rho_inter { get; set; }			//masse volumique
        /// <summary>
        /// UA is a conductance in W/K: 500 W/K exchanges 5000 W across a 10 K difference.
        /// </summary>
        double UA { get; set; }				// Facteur U.A de l'échangeur (W/K)
        double Cpe_inter { get; set; }			//chaleur spécifique de l'eau propylène glycol
        RT_Echangeur Type_Echangeur { get; set; }		//type d'échangeur
        /// <summary>
        /// Mode de gestion de la pompe captage  
        /// </summary>
        RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage { get; set; }
        /// <summary>
        /// Tair_Lim is read-only here, unlike the neighbouring settings.
        /// </summary>
        double Tair_Lim { get; }
        // Sol
        int Idmois_Mini_sol { get; set; } //Id Mois " le plus froid" pour le calcul de la qualité de freecooling
        /// <summary>
        /// Ground limits are separate from the source and loop limits above and, like them, are not
        /// ordered against each other.
        /// </summary>
        double Theta_min_sol { get; set; }  // Température  du sol Min possible
        double Theta_max_sol { get; set; }  // Température  du sol Max possible
    }
}
