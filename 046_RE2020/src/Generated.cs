	/*
	 * Defines the integer-backed enumerations that name the choices of a building energy model:
	 * equipment kinds, network and regulation types, programming modes, usages and calculation
	 * output channels. Most public enums give each member an XmlEnum text equal to its number, so
	 * XmlSerializer writes and reads digits such as "3" rather than member names, and renaming
	 * such a member leaves stored XML unchanged. Many members also carry a RentaRo_Enum attribute
	 * holding a French label; the code that reads those labels is elsewhere. Enums declared with
	 * no access modifier are internal to the assembly and carry no serialization attributes.
	 */
	namespace RE2020 {
		/// <summary>
		/// Only two values exist, and XmlSerializer matches the element text exactly against "0"
		/// and "1". Any other text in a file makes reading this field fail.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Raccordement_Generateur_Ballon : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur serpentin")] Echangeur_Partie_Basse = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Piquages en partie haute et basse")] Piquages_Haut_Et_Bas = 1,
		}

		/// <summary>
		/// Sans_objet sits at 0, the C# default, so a field of this type that is never assigned
		/// reads as Sans_objet and is written to XML as "0".
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Source_Amont_Eau : int {
			/// <summary>
			/// This member has no RentaRo_Enum label, unlike the others in this enum.
			/// </summary>
			[System.Xml.Serialization.XmlEnum("0")] Sans_objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Captage")] Captage = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Tour de refroidissement")] Tour_Refroidissement = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Boucle d’eau")] Boucle_Eau = 3,
			/// <summary>
			/// Values 4 and 5 differ only in whether a separating exchanger is present; XML keeps
			/// just the digit, and the distinction is visible only through the member names and
			/// labels.
			/// </summary>
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("Eau de nappe avec échangeur de séparation")] Eau_Nappe_Avec_Echangeur_Separation = 4,
			[System.Xml.Serialization.XmlEnum("5")] [RE2020.GARTARADecoration.RentaRo_Enum("Eau de nappe sans échangeur")] Eau_Nappe_Sans_Echangeur = 5,
			/// <summary>
			/// Autre is 6 here but 4 in RT_Types_Source_Amont_Air, so a shared meaning does not
			/// give a shared number between the water and air source enums.
			/// </summary>
			[System.Xml.Serialization.XmlEnum("6")] [RE2020.GARTARADecoration.RentaRo_Enum("Autre")] Autre = 6,
		}

		/// <summary>
		/// ValeurConnue at 0 is what an unset field holds. Values 1 to 3 select a default by zone
		/// use and, for zones not used for housing, by exchanger kind: rotary at 2, non-rotary at
		/// 3.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Statut_Regulation_Antigel : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur connue")] ValeurConnue = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Par défaut en zone à usage d'habitation")] DefautHabitation = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Par défaut en zone autre qu'à usage d'habitation, échangeur rotatif")] DefautRotatif = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Par défaut en zone autre qu'à usage d'habitation, échangeur non-rotatif (à plaque, ...)")] DefautNonRotatif = 3,
		}

		/// <summary>
		/// Internal and unserialized. Its three numbers match those of the public
		/// RT_Type_Echangeur_Detaille, so a cast between the two keeps the number, but nothing
		/// shown links the two types.
		/// </summary>
		enum RT_TypeEchangeurDetaille : int {
			ContreCourant = 0,
			CourantsParallelles = 1,
			CourantsCroisesNonBrassses = 2,
		}

		/// <summary>
		/// This internal enum's 0 and 1 do not line up with RT_Type_Echangeur_Ventilation, where 0
		/// is Aucun, simplified is 1 and detailed is 2. A plain cast from that enum to this one
		/// therefore shifts the meaning by one: Echangeur_Ventilation_Simplifie (1) becomes
		/// Detaille.
		/// </summary>
		enum RT_TypeModeleEchangeur : int {
			Simplifie = 0,
			Detaille = 1,
		}

		/// <summary>
		/// Shares member names and the numbers 0 and 1 with RT_Type_Prim; RT_Type_Prim has a third
		/// value 2 with no counterpart here.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_2nd : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Réseau de distribution fictif")] Reseau_Distribution_Fictif = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Réseau de distribution hydraulique")] Reseau_Distribution_Hydraulique = 1,
		}

		/// <summary>
		/// Written to XML as digits, but no member carries a RentaRo_Enum label.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Accumulateur_ECS : int {
			[System.Xml.Serialization.XmlEnum("0")] Ballon_Eau_Chaude_Sanitaire = 0,
			[System.Xml.Serialization.XmlEnum("1")] Accumulateur_Eau_Technique_Echangeur_Immerge = 1,
			[System.Xml.Serialization.XmlEnum("2")] Accumulateur_Eau_Technique_Echangeur_Externe = 2,
		}

		/// <summary>
		/// Values 0 to 5 are written as their XmlEnum digits. The last member has no XmlEnum and
		/// takes the implicit value 6, so XmlSerializer writes it as its member name rather than
		/// "6". A file holding "6" matches no member of this enum.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Ballon : int {
			[System.Xml.Serialization.XmlEnum("0")] Base_sans_appoint = 0,
			[System.Xml.Serialization.XmlEnum("1")] Base_plus_appoint_integre = 1,
			[System.Xml.Serialization.XmlEnum("2")] Base_plus_appoint_dans_stockage_separe = 2,
			[System.Xml.Serialization.XmlEnum("3")] Base_plus_appoint_separe_instantanne = 3,
			[System.Xml.Serialization.XmlEnum("4")] SSC_avec_appoint_chauffage_par_systeme_independant = 4,
			/// <summary>
			/// Only this member among 0 to 5 has a label. The label's text asks for a value on a
			/// separate field, and nothing in this enum checks that field.
			/// </summary>
			[System.Xml.Serialization.XmlEnum("5")] [RE2020.GARTARADecoration.RentaRo_Enum("SSC avec appoint chauffage raccordé (mettre l'IdFouGen du générateur d'appoint à 4)")] SSC_avec_appoint_chauffage_raccorde = 5,

			// base source with a solar loop
			Base_plus_boucle_solaire
		}

		/// <summary>
		/// Internal, with Autre at 0, so an unset field of this type reads as Autre.
		/// </summary>
		enum RT_Type_Calcul_Rouv_Manuel : int {
			Autre = 0,
			Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire = 1,
		}

		/// <summary>
		/// Eight contiguous values from 0 to 7. The two uninsulated cases take 0 and 1, so
		/// Isole_ClasseN has the number N+1; for example, Isole_Classe4 is 5.
		/// </summary>
		enum RT_Type_Classe_isolant : int {
			NonIsole_AirLibre = 0,
			NonIsole_SousFourreau = 1,
			Isole_Classe1 = 2,
			Isole_Classe2 = 3,
			Isole_Classe3 = 4,
			Isole_Classe4 = 5,
			Isole_Classe5 = 6,
			Isole_Classe6 = 7,
		}

		/// <summary>
		/// This variant has no NonIsole_SousFourreau, so here Isole_ClasseN equals N. Casting
		/// across the two enums shifts the class:
		/// (RT_Type_Classe_isolant_ECS)RT_Type_Classe_isolant.Isole_Classe3 is 4, which here is
		/// Isole_Classe4.
		/// </summary>
		enum RT_Type_Classe_isolant_ECS : int {
			NonIsole_AirLibre = 0,
			Isole_Classe1 = 1,
			Isole_Classe2 = 2,
			Isole_Classe3 = 3,
			Isole_Classe4 = 4,
			Isole_Classe5 = 5,
			Isole_Classe6 = 6,
		}

		/// <summary>
		/// Internal; an unset field of this type is Clair, the member at 0.
		/// </summary>
		enum RT_Type_Couleur_Paroi : int {
			Clair = 0,
			Moyen = 1,
			Sombre = 2,
			Noir = 3,
		}

		/// <summary>
		/// Public, serialized enum with the same numbers 0 to 2 as the internal
		/// RT_TypeEchangeurDetaille; XML stores only "0", "1" or "2", and the labels spell out the
		/// flow arrangement.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Echangeur_Detaille : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur de type écoulements à contre courant")] Ecoulements_A_Contre_Courant = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur de type écoulements à courants parallèles")] Ecoulements_A_Courants_Paralleles = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur de type écoulements à courants croisés avec les deux fluides brassés")] Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses = 2,
		}

		/// <summary>
		/// Aucun at 0 means an unset field selects no exchanger. Values 1 and 2 pick the simplified
		/// or the detailed exchanger.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Echangeur_Ventilation : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas d'échangeur")] Aucun = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur de type simplifié")] Echangeur_Ventilation_Simplifie = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Echangeur de type détaillé")] Echangeur_Ventilation_Detaille = 2,
		}

		/// <summary>
		/// Public and written with XmlEnum digits, but it has no DataContract attribute, unlike
		/// most public enums here. RT_Type_Gestion_PH and RT_Type_Surventilation_Puits follow the
		/// same pattern.
		/// </summary>
		public enum RT_Type_Efficacite_Echangeur : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur par défaut")] Valeur_Par_Defaut = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur saisie par l’utilisateur")] Valeur_Saisie_Par_Utilisateur = 1,
		}

		/// <summary>
		/// Internal four-value enum; an unset field reads as Francaise_Anglaise.
		/// </summary>
		enum RT_Type_Fenetre : int {
			Francaise_Anglaise = 0,
			Coulissantes = 1,
			Soufflet = 2,
			Oscillobattante = 3,
		}

		/// <summary>
		/// As in RT_Source_Amont_Eau, Sans_objet at 0 has no label while Eau, Air and Sol do.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Fluide : int {
			[System.Xml.Serialization.XmlEnum("0")] Sans_objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Eau")] Eau = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Air")] Air = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Sol")] Sol = 3,
		}

		/// <summary>
		/// Follows the same pattern: an unlabelled Sans_objet at 0, then three labelled generator
		/// kinds from 1 to 3.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Generateur_Fr : int {
			[System.Xml.Serialization.XmlEnum("0")] Sans_objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Tour humide")] Tour_Humide = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Tour sèche")] Tour_Seche = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Autre Générateur Froid")] Autre_Generateur_Froid = 3,
		}

		/// <summary>
		/// Pas_Ouverture at 0 is the unset state. Values 1 and 2 select Gestion_Manuelle or
		/// Gestion_Auto.
		/// </summary>
		enum RT_Type_Gestion_Ouverture_Baie : int {
			Pas_Ouverture = 0,
			Gestion_Manuelle = 1,
			Gestion_Auto = 2,
		}

		/// <summary>
		/// Value 0 drives the pump from outdoor temperature alone. Value 1 drives a bypass from
		/// outdoor temperature and from the water temperature leaving the buried collector, so it
		/// brings in one more input.
		/// </summary>
		public enum RT_Type_Gestion_PH : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Gestion de la pompe en fonction de la température extérieure")] Gestion_Text = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Gestion du bypass en fonction de la température extérieure et de la température d’eau en sortie du capteur enterré")] Gestion_Text_Teau = 1,
		}

		/// <summary>
		/// This and the next two internal enums are two-value switches whose 0 member (Non_Pilotee,
		/// Constant, Constante) is what an unset field holds.
		/// </summary>
		enum RT_Type_Id_Regul_Arret : int {
			Non_Pilotee = 0,
			Pilotee = 1,
		}

		enum RT_Type_Id_Regul_Debit : int {
			Constant = 0,
			Autre = 1,
		}

		enum RT_Type_Id_Regul_Temp : int {
			Constante = 0,
			Autre = 1,
		}

		/// <summary>
		/// Values 0 to 3 match RT_Type_Pgrm_Fr member for member in both name and number for the
		/// first three.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Pgrm_Ch : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas d'horloge (fonctionnement permanent)")] Sans_Horloge = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Horloge à heure fixe")] Horloge_Heure_Fixe = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Horloge à heure fixe associée à un contrôle d’ambiance")] Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Optimiseur")] Optimiseur = 3,
		}

		/// <summary>
		/// Optimiseur has no XmlEnum and takes the implicit value 3, the same number as
		/// RT_Type_Pgrm_Ch.Optimiseur. XmlSerializer writes it here as "Optimiseur", whereas
		/// RT_Type_Pgrm_Ch writes "3".
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Pgrm_Fr : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas d'horloge (fonctionnement permanent)")] Sans_Horloge = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Horloge à heure fixe")] Horloge_Heure_Fixe = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Horloge à heure fixe associée à un contrôle d’ambiance")] Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,

			// optimiser, as in RT_Type_Pgrm_Ch
			Optimiseur
		}

		/// <summary>
		/// An unset field reads as Reseau_Distribution_Fictif. Its label here adds "sans perte",
		/// which the 0 label of RT_Type_2nd does not have.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Prim : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Réseau de distribution fictif sans perte")] Reseau_Distribution_Fictif = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Réseau de distribution hydraulique")] Reseau_Distribution_Hydraulique = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Réseaux hydrauliques individuels uniquement (pas de niveau intergroupes)")] Reseau_Distribution_Hydraulique_Sans_Perte = 2,
		}

		/// <summary>
		/// Internal two-value enum; an unset field reads as NonOpaque.
		/// </summary>
		enum RT_Type_Protection : int {
			NonOpaque = 0,
			Opaque = 1,
		}

		/// <summary>
		/// Values 1 and 2 select night cooling, and 3 and 4 select mechanical over-ventilation
		/// (freecooling). Within each pair the lower number is summer only and the higher one is
		/// all year; 0 means neither.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Rafnoc : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas de fonction de rafraichissement par surventilation mécanique")] Pas_de_Fonction_Rafnoc = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Présence d’une fonction de de rafraichissement nocturne en période d’été seulement")] Fonction_Rafnoc_Ete_Seulement = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Présence d’une fonction de de rafraichissement nocturne toute l'année")] Fonction_Rafnoc_Toute_Lannee = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Présence d’une fonction de rafraichissement par surventilation mécanique (freecooling) en période d’été seulement")] Fonction_Freecooling_Ete_Seulement = 3,
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("Présence d’une fonction de rafraichissement par surventilation mécanique (freecooling) toute l'année")] Fonction_Freecooling_Toute_lannee = 4,
		}

		/// <summary>
		/// Pas_De_Reseau at 0 is the unset state. Values 1 and 2 choose between Boucle and Trace.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Reseau_ECS : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas de réseau intergroupe")] Pas_De_Reseau = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Bouclé")] Boucle = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Tracé")] Trace = 2,
		}

		/// <summary>
		/// Internal; Bitube at 0 is what an unset field holds.
		/// </summary>
		enum RT_Type_Reseau_distribution : int {
			Bitube = 0,
			Monotube = 1,
			Centralise = 2,
		}

		/// <summary>
		/// Internal two-value enum with Eau at 0 as the default heat source.
		/// </summary>
		enum RT_Type_SourceChaleur : int {
			Eau = 0,
			Electrique = 1,
		}

		public enum RT_Type_Surventilation_Puits : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Pas de surventilation")] Pas_de_Surventilation = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Surventilation synchronisée avec la régulation du puits")] Surventilation_Puits = 1,
		}

		/// <summary>
		/// Six kinds from 0 to 5. The three CTA values 2 to 4 differ by constant or variable air
		/// flow and, for value 3, variable temperature, as their labels state.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Ven_Meca : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Groupe de ventilation simple flux (SF-extraction ou SF-insufflation)")] VMC_Simple_Flux = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Groupe de ventilation double flux (DF)")] VMC_Double_Flux = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Centrale de traitement d'air à débit d'air constant (CTA DAC)")] CTA_DAC = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Centrale de traitement d'air à débit d'air constant et à température variable (CTA DAC TV)")] CTA_DAC_TV = 3,
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("Centrale de traitement d'air à débit d'air variable (CTA DAV)")] CTA_DAV = 4,
			[System.Xml.Serialization.XmlEnum("5")] [RE2020.GARTARADecoration.RentaRo_Enum("Groupe d'assistance mécanique (ventilation hybride)")] Assistance_Mecanique_Ventilation_Hybride = 5,
		}

		/// <summary>
		/// The 0 member is spelled sansObjet and carries a label, unlike the unlabelled Sans_objet
		/// members in other enums.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_TypesCombustiblesBois : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Sans objet")] sansObjet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Bois granulés")] BoisGranules = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Bois bûches")] BoisBuches = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Bois plaquettes")] BoisPlaquettes = 3,
		}

		/// <summary>
		/// Eight values run contiguously from 0 to 7, all with XmlEnum digits and none labelled, so
		/// the largest valid value is 7.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_TypesPosteConsommation : int {
			[System.Xml.Serialization.XmlEnum("0")] Chauffage = 0,
			[System.Xml.Serialization.XmlEnum("1")] Refroidissement = 1,
			[System.Xml.Serialization.XmlEnum("2")] ECS = 2,
			[System.Xml.Serialization.XmlEnum("3")] Eclairage = 3,
			[System.Xml.Serialization.XmlEnum("4")] AuxVentilation = 4,
			[System.Xml.Serialization.XmlEnum("5")] AuxDistribution = 5,
			[System.Xml.Serialization.XmlEnum("6")] Deplacement = 6,
			[System.Xml.Serialization.XmlEnum("7")] Mobilier = 7,
		}

		/// <summary>
		/// Eleven values run from 0 to 10. XmlSerializer matches each XmlEnum text as a whole
		/// string, so "10" never reads as "1".
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_TypesReseauUrbain : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Sans Objet")] Sans_Objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Biomasse")] TypeBiomasse = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Fioul")] TypeFioul = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Gaz Naturel")] TypeGazNaturel = 3,
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Charbon")] TypeCharbon = 4,
			[System.Xml.Serialization.XmlEnum("5")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Cogénération Gaz Naturel")] TypeCogeGazNaturel = 5,
			[System.Xml.Serialization.XmlEnum("6")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Cogénération Fioul")] TypeCogeFioul = 6,
			[System.Xml.Serialization.XmlEnum("7")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Cogénération Biomasse")] TypeCogBiomasse = 7,
			[System.Xml.Serialization.XmlEnum("8")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Cogénération Biogaz")] TypeCogeBioGaz = 8,
			[System.Xml.Serialization.XmlEnum("9")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Géothermie")] TypeGeothermie = 9,
			[System.Xml.Serialization.XmlEnum("10")] [RE2020.GARTARADecoration.RentaRo_Enum("Type Biogaz")] TypeBioGaz = 10,
		}

		/// <summary>
		/// The combined modes are separate values, not bit flags; there is no Flags attribute.
		/// OR-ing Chauffage (1) with Refroidissement (2) yields 3, which is ECS, not
		/// Chauffage_et_Refroidissement (5).
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Types_Fonctionnements_Generateur : int {
			[System.Xml.Serialization.XmlEnum("0")] Sans_objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] Chauffage = 1,
			[System.Xml.Serialization.XmlEnum("2")] Refroidissement = 2,
			[System.Xml.Serialization.XmlEnum("3")] ECS = 3,
			[System.Xml.Serialization.XmlEnum("4")] Chauffage_et_ECS = 4,
			[System.Xml.Serialization.XmlEnum("5")] Chauffage_et_Refroidissement = 5,
			[System.Xml.Serialization.XmlEnum("6")] Chauffage_et_Refroidissement_et_ECS = 6,
			[System.Xml.Serialization.XmlEnum("7")] Refroidissement_et_ECS = 7,
		}

		/// <summary>
		/// Internal, with fifteen contiguous values from 0 to 14 and no serialization attributes.
		/// </summary>
		enum RT_Types_SortiesCalendrier : int {
			T_Simul = 0,
			Duree_Simul = 1,
			EHLO = 2,
			Htsmd = 3,
			Htsmf = 4,
			IHJ = 5,
			IHS = 6,
			IMOIS = 7,
			ISEM = 8,
			Jour_annee = 9,
			Jour_Mois = 10,
			Jsem = 11,
			Heure_Legal = 12,
			Heure_Locale_Semaine = 13,
			Periode_Journee = 14,
		}

		/// <summary>
		/// Internal, with ten contiguous values from 0 to 9 and no serialization attributes.
		/// </summary>
		enum RT_Types_SortiesClimat : int {
			Mode = 0,
			Vent = 1,
			Theta_ext = 2,
			Wesite = 3,
			Temp_Ciel = 4,
			Teau = 5,
			Hs = 6,
			As = 7,
			Temp_Base = 8,
			Rho_ext = 9,
		}

		/// <summary>
		/// Sans_objet at 0 is unlabelled, as in the other source enums. Autre is 4 here, whereas
		/// RT_Source_Amont_Eau.Autre is 6.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Types_Source_Amont_Air : int {
			[System.Xml.Serialization.XmlEnum("0")] Sans_objet = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Air extérieur")] Air_Exterieur = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Air ambiant de volume non-chauffé")] Air_Ambiant_Volume_Non_Chauffe = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("Air extrait")] Air_Extrait = 3,
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("Autre")] Autre = 4,
		}

		/// <summary>
		/// No member has the value 0, so default(RT_Usage), which any unset field holds, is not a
		/// named usage. Values 1 to 28 carry labels that begin with the same number.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Usage : int {
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("1 Bâtiment à usage d’habitation - maison individuelle et accolée")] Maison_individuelle = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("2 Bâtiment à usage d’habitation - logement collectif")] Residentiel_collectif = 2,
			[System.Xml.Serialization.XmlEnum("3")] [RE2020.GARTARADecoration.RentaRo_Enum("3 Bureaux")] Bureaux = 3,
			[System.Xml.Serialization.XmlEnum("4")] [RE2020.GARTARADecoration.RentaRo_Enum("4 Enseignement primaire")] Ecole_Primaire = 4,
			[System.Xml.Serialization.XmlEnum("5")] [RE2020.GARTARADecoration.RentaRo_Enum("5 Enseignement secondaire (partie jour)")] Secondaire_partie_jour = 5,
			[System.Xml.Serialization.XmlEnum("6")] [RE2020.GARTARADecoration.RentaRo_Enum("6 Mediatheque & Bibliothèque")] Mediatheque = 6,
			[System.Xml.Serialization.XmlEnum("7")] [RE2020.GARTARADecoration.RentaRo_Enum("7 Université/ Enseignement atypique")] Universite = 7,
			[System.Xml.Serialization.XmlEnum("8")] [RE2020.GARTARADecoration.RentaRo_Enum("8 Hôtel 0* 1* 2* (partie nuit)")] Hotel_0_1_2_etoile_partie_nuit = 8,
			[System.Xml.Serialization.XmlEnum("9")] [RE2020.GARTARADecoration.RentaRo_Enum("9 Hôtel 3* 4* et 5*(partie nuit)")] Hotel_3_4_5_etoile_partie_nuit = 9,
			[System.Xml.Serialization.XmlEnum("10")] [RE2020.GARTARADecoration.RentaRo_Enum("10 Hôtel 0*, 1* et 2* (partie jour)")] Hotel_0_1_2_etoile_partie_jour = 10,
			[System.Xml.Serialization.XmlEnum("11")] [RE2020.GARTARADecoration.RentaRo_Enum("11 Hôtel 3*, 4* et 5*(partie jour)")] Hotel_3_4_5_etoile_partie_jour = 11,
			[System.Xml.Serialization.XmlEnum("12")] [RE2020.GARTARADecoration.RentaRo_Enum("12 Etablissement d’accueil de la petite enfance (crèche, halte-garderie)")] Creche_garderie_pouponniere = 12,
			[System.Xml.Serialization.XmlEnum("13")] [RE2020.GARTARADecoration.RentaRo_Enum("13 Restauration commerciale en continue (18h/j 7j/7)")] Restauration_continue = 13,
			[System.Xml.Serialization.XmlEnum("14")] [RE2020.GARTARADecoration.RentaRo_Enum("14 Restauration commerciale - 1 repas/jour, 5j/7")] Restauration_1_Repas_Jour_5_7 = 14,
			[System.Xml.Serialization.XmlEnum("15")] [RE2020.GARTARADecoration.RentaRo_Enum("15 Restauration commerciale - 2 repas/jour, 7j/7")] Restauration_2_repas_Jour_7_7 = 15,
			[System.Xml.Serialization.XmlEnum("16")] [RE2020.GARTARADecoration.RentaRo_Enum("16 Restauration commerciale - 2 repas/jour, 6j/7")] Restauration_2_Repas_Jour_6_7 = 16,
			[System.Xml.Serialization.XmlEnum("17")] [RE2020.GARTARADecoration.RentaRo_Enum("17 Commerce")] Centre_commercial_Magasin_ZI = 17,
			[System.Xml.Serialization.XmlEnum("18")] [RE2020.GARTARADecoration.RentaRo_Enum("18 Vestiaires seuls")] Vestiaires = 18,
			[System.Xml.Serialization.XmlEnum("19")] [RE2020.GARTARADecoration.RentaRo_Enum("19 Etablissement sanitaire avec hébergement")] Residence_Medicalisee = 19,
			[System.Xml.Serialization.XmlEnum("20")] [RE2020.GARTARADecoration.RentaRo_Enum("20 Etablissement de santé (partie nuit)")] Hopital_partie_nuit = 20,
			[System.Xml.Serialization.XmlEnum("21")] [RE2020.GARTARADecoration.RentaRo_Enum("21 Etablissement de santé (partie jour)")] Hopital_partie_jour = 21,
			[System.Xml.Serialization.XmlEnum("22")] [RE2020.GARTARADecoration.RentaRo_Enum("22 Aérogare")] Aerogare = 22,
			[System.Xml.Serialization.XmlEnum("23")] [RE2020.GARTARADecoration.RentaRo_Enum("23 Industrie ou artisanat - 3x8h")] Industrie_3_87j_7j = 23,
			[System.Xml.Serialization.XmlEnum("24")] [RE2020.GARTARADecoration.RentaRo_Enum("24 Industrie ou artisanat - 8h à 18h")] Industrie_8_18 = 24,
			[System.Xml.Serialization.XmlEnum("25")] [RE2020.GARTARADecoration.RentaRo_Enum("25 Etablissement sportif municipal ou scolaire")] Gymnase_municipal_scolaire = 25,
			[System.Xml.Serialization.XmlEnum("26")] [RE2020.GARTARADecoration.RentaRo_Enum("26 Restauration scolaire - 1 repas/jour, 5j/7")] Restauration_Scolaire_1_Repas_Jour_5_7 = 26,
			[System.Xml.Serialization.XmlEnum("27")] [RE2020.GARTARADecoration.RentaRo_Enum("27 Restauration scolaire - 3 repas/jour, 5j/7")] Restauration_Scolaire_3_Repas_Jour_5_7 = 27,
			/// <summary>
			/// The member after this one, Undefined, has no XmlEnum and takes the implicit value
			/// 29, so XmlSerializer writes it as the text "Undefined" rather than as a digit.
			/// </summary>
			[System.Xml.Serialization.XmlEnum("28")] [RE2020.GARTARADecoration.RentaRo_Enum("28 Etablissement sportif privé")] Gymnase_salle_de_sport_prive = 28,

			// usage not given
			Undefined
		}

		/// <summary>
		/// Three sources for a storage tank value: 0 is the default, 1 is justified and 2 is
		/// certified. An unset field reads as Valeur_Par_Defaut_Ballon.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Valeur_Certifiee_Justifiee_Defaut_Ballon : int {
			[System.Xml.Serialization.XmlEnum("0")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur par défaut")] Valeur_Par_Defaut_Ballon = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur justifiée")] Valeur_Justifiee_Ballon = 1,
			[System.Xml.Serialization.XmlEnum("2")] [RE2020.GARTARADecoration.RentaRo_Enum("Valeur certifiée")] Valeur_Certifiee_Ballon = 2,
		}
	}
