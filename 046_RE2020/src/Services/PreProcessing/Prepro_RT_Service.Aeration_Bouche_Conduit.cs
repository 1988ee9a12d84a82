/*
 * Converts a group's ventilation inputs (aeration openings and outlet/duct entries) into COMETH
 * engine records and appends them to the target group's collections. Convert_Data_Aeration handles
 * aeration entries in the Th_C and Th_EC modes. Convert_Data_Bouche_Conduit picks a converter from
 * the calculation mode. The Th_B family builds one fixed extraction/supply pair from usage-based
 * flows (Calculate_Qv_Bbio). The Th_C family converts each entered outlet with loss, regulation
 * and leakage factors, and also brings in the emitters attached to supply outlets. Extraction
 * flows are stored negative and supply flows positive, and volume flows are divided by ConvToM3S.
 * The mode converter runs before the final emitter check, which counts the emitters it added.
 */
using System;
using RE2020.Core;
using RE2020.Services.Typologie;
using RE2020.Core.Engine;


namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Prepro service Reglementation Thermique 2020
    /// </summary>
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// For each aeration entry of the source group, builds one COMETH aeration record plus an
        /// extraction record and a supply record that carry the same flow with opposite signs. All
        /// three records are appended to aComethData_Groupe and share the entry's Index.
        /// </summary>
        internal void Convert_Data_Aeration(RT_Data_Zone aDataZone, RT_Data_Groupe a_RT_Data_Groupe, ref COMETH_Data_Groupe aComethData_Groupe, Typologie.Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode)
        {
            // Only Th_C and Th_EC produce aeration records. In every other mode the method returns
            // without adding anything to the target group.
            if(a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.Th_EC)
            {
                // Divides the hourly input flows in the formulas below to give per-second values.
                double hourToSecond = 3600;
                foreach (RT_Data_Aeration aRT_Data_Aeration in a_RT_Data_Groupe.Aeration_Collection)
                {
                    COMETH_Data_Aeration aAeration = new COMETH_Data_Aeration();
                    aAeration.Espace_Tampon_Id = aRT_Data_Aeration.Id_Et;

                    // allHeures and occupeHeures weight the peak and base flows in the residential
                    // average below. They are redeclared on each pass but never change.
                    double allHeures = 168;
                    double occupeHeures = 7;

                    // Slot 0 holds the unoccupied value and slot 1 the occupied value; the outlet
                    // records below read them in that order.
                    double[] qvAeration = new double[2];
                    double concentrationRefCO2_kg_m3 = 0;

                    //Modification des règles de prise en compte de Qv dans le cadre des ouvertures classiques.
                    concentrationRefCO2_kg_m3 = 1.7; //g/m3
                    // Any typology that is not a Typologie_Residentiel keeps the entered
                    // unoccupied and occupied flows separate, each scaled by 1.7 and divided by
                    // 3600. For example, Qv_inocc = 360 gives 1.7 × 360 / 3600 = 0.17.
                    if (!(aTypologie_Base is Typologie_Residentiel))
                    {
                        //non résidentiel
                        qvAeration[0] = concentrationRefCO2_kg_m3 * aRT_Data_Aeration.Qv_inocc / hourToSecond;//innoccupé
                        qvAeration[1] = concentrationRefCO2_kg_m3 * aRT_Data_Aeration.Qv_occ / hourToSecond;//occupé => en fait c'est le débit maximum tel que rensigné par l'utilisateur
                    }
                    else
                    {
                        //Modification des règles de prise en compte de Qv dans le cadre des ouvertures classiques.
                        qvAeration[0] = concentrationRefCO2_kg_m3 * ((aRT_Data_Aeration.Qv_pointe * occupeHeures + aRT_Data_Aeration.Qv_base * (allHeures - occupeHeures)) / allHeures) / hourToSecond;
                        // The residential line above builds one time-weighted flow: Qv_pointe over
                        // occupeHeures and Qv_base over the rest of allHeures. With Qv_pointe =
                        // 120 and Qv_base = 60: (120×7 + 60×161)/168 = 62.5, then ×1.7/3600 ≈
                        // 0.0295. This copy makes the occupied slot equal to the unoccupied one.
                        qvAeration[1] = qvAeration[0];
                    }


                    //Conduit et bouche
                    COMETH_Data_Bouche_Conduit_Soufflage aCndt = new COMETH_Data_Bouche_Conduit_Soufflage();
                    // Each aeration entry yields exactly one supply record and one extraction
                    // record.
                    COMETH_Data_Bouche_Conduit_Repris aBche = new COMETH_Data_Bouche_Conduit_Repris();
                                        
                    //Conduit / Aeration
                    aBche.Qv_rep_dep_occ = -qvAeration[1];
                    // The extraction side takes the negated flows, so the pair balances in each
                    // occupancy state. This matches the sign convention used by the outlet
                    // converters below.
                    aBche.Qv_rep_dep_inocc = -qvAeration[0];
                    // Both leakage flows are fixed at zero for aeration pairs; no tightness class
                    // or pressure difference is applied.
                    aBche.Qv_rep_fuites = 0.0;
                    aCndt.Qv_souf_dep_occ = qvAeration[1];
                    aCndt.Qv_souf_dep_inocc = qvAeration[0];
                    aCndt.Qv_souf_fuites = 0.0;

                    // The entry's Index goes to the aeration record and, as Index_Aeration, to
                    // both outlet records. This shared value is what ties the three records
                    // together in the target group.
                    aAeration.Index = aRT_Data_Aeration.Index;
                    aBche.Index_Aeration = aRT_Data_Aeration.Index;
                    aCndt.Index_Aeration = aRT_Data_Aeration.Index;

                    // Three records are appended per aeration entry, so the outlet collection
                    // grows by two for each one.
                    aComethData_Groupe.Aeration_Collection.Add(aAeration);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aBche);
                    aComethData_Groupe.Bouche_Conduit_Collection.Add(aCndt);

                }
            }
            
        }

        /// <summary>
        /// Picks the Th_B or Th_C outlet converter from the calculation mode, then runs the
        /// climatisation compatibility handling. It then requires the target group to hold at least
        /// one hot or cold emitter. Any unlisted mode throws NotSupportedException before anything
        /// is added.
        /// </summary>
        internal void Convert_Data_Bouche_Conduit(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            switch (a_Mode)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_ERef:
                case E_Mode_de_calcul.Th_DB:

                    // Th_B, Th_EB, Th_ERef and Th_DB do not read the group's entered outlets. They
                    // build a fixed extraction/supply pair from the zone usage.
                    Convert_Data_Bouche_Conduit_Th_B(aDataZone, aRT_Groupe, aData_Groupe, aVentilation_Mecanique_Collection, aTypologie_Base, a_Mode, aType_Etude_Sensibilite);
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    // Th_C, Th_EC and Th_DC convert each entered outlet one by one.
                    Convert_Data_Bouche_Conduit_Th_C(aDataZone, aRT_Groupe, aData_Groupe, aVentilation_Mecanique_Collection, aTypologie_Base, a_Mode, aType_Etude_Sensibilite);
                    break;
                default:
                    throw new System.NotSupportedException("Mode de calcul non supporté");
            }
            // Called after the mode converter, so aData_Groupe already holds the new outlet
            // records, and any emitters attached to supply outlets, when this runs.
            Gestion_des_systemes_incompatibles_avec_la_climatisation(aRT_Groupe, aData_Groupe);
            // The emitters counted here include those converted from supply outlets in the Th_C
            // path. A group still without hot and cold emitters at this point is rejected as
            // invalid input.
            if(aData_Groupe.Emetteur_Froid_Collection.Count == 0 && aData_Groupe.Emetteur_Chaud_Collection.Count == 0)
            {
                throw new InputDataException("Un groupe doit être muni d'au moins un émetteur connecté à une génération.");
            }
        }
        /// <summary>
        /// Emits exactly two records: an extraction with Index 1 and a supply with Index 2, both
        /// attached to mechanical system 1 and carrying the usage-based flows from
        /// Calculate_Qv_Bbio. No leakage flow, duct surface or emitter is set on them.
        /// </summary>
        private void Convert_Data_Bouche_Conduit_Th_B(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            double[] qvBbio = new double[2];
            COMETH_Data_Bouche_Conduit_Repris aBche = new COMETH_Data_Bouche_Conduit_Repris();
            COMETH_Data_Bouche_Conduit_Soufflage aCndt = new COMETH_Data_Bouche_Conduit_Soufflage();

            // The returned slot 0 is the unoccupied flow and slot 1 the occupied flow, already
            // divided by ConvToM3S.
            qvBbio = Calculate_Qv_Bbio(aRT_Groupe, aDataZone.Usage);

            // Extraction carries the negated flows and supply the same flows with a positive sign,
            // so the two records balance each other.
            aBche.Qv_rep_dep_occ = -qvBbio[1];
            aBche.Qv_rep_dep_inocc = -qvBbio[0];
            aCndt.Qv_souf_dep_occ = qvBbio[1];
            aCndt.Qv_souf_dep_inocc = qvBbio[0];

            // Indexes here are constants and are not taken from any entered outlet.
            aBche.Index = 1;
            aCndt.Index = 2;
            aBche.Index_Systeme_Mecanique = 1;
            aCndt.Index_Systeme_Mecanique = 1;

            aData_Groupe.Bouche_Conduit_Collection.Add(aBche);
            aData_Groupe.Bouche_Conduit_Collection.Add(aCndt);
        }

        /// <summary>
        /// Returns the usage-based flow pair. For each listed usage, slot 0 (unoccupied) = max(W, V
        /// × SU) and slot 1 (occupied) = T × SU, where W is 60 in every case. A usage not listed
        /// falls back to the group's entered Qv_inocc_BBIO and Qv_occ_BBIO. Both slots are then
        /// divided by ConvToM3S.
        /// </summary>
        private double[] Calculate_Qv_Bbio(RT_Data_Groupe aRT_Groupe, RT_Usage aDataZoneUsage)
        {
            double[] qvBbio = new double[2];

            // Example for Bureaux with SU = 100: slot 0 = max(60, 0.42×100) = 60 and slot 1 =
            // 4×100 = 400. With SU = 200, slot 0 becomes max(60, 84) = 84, so small areas sit on
            // the floor of 60.
            if (aDataZoneUsage == RT_Usage.Bureaux)
            {
                double T24 = 4;
                double W24 = 60;
                double V24 = 0.42;

                qvBbio[0] = Math.Max(W24, V24 * aRT_Groupe.SU);
                qvBbio[1] = T24 * aRT_Groupe.SU;

            }
            else if(aDataZoneUsage == RT_Usage.Ecole_Primaire)
            {
                double T25 = 7.2;
                double W25 = 60;
                double V25 = 0.38;

                qvBbio[0] = Math.Max(W25, V25 * aRT_Groupe.SU);
                qvBbio[1] = T25 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Secondaire_partie_jour)
            {
                double T26 = 4.7;
                double W26 = 60;
                double V26 = 0.38;

                qvBbio[0] = Math.Max(W26, V26 * aRT_Groupe.SU);
                qvBbio[1] = T26 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Mediatheque)
            {
                double T27 = 5.6;
                double W27 = 60;
                double V27 = 0.46;

                qvBbio[0] = Math.Max(W27, V27 * aRT_Groupe.SU);
                qvBbio[1] = T27 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Universite)
            {
                double T28 = 7.4;
                double W28 = 60;
                double V28 = 0.6;

                qvBbio[0] = Math.Max(W28, V28 * aRT_Groupe.SU);
                qvBbio[1] = T28 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Hotel_0_1_2_etoile_partie_nuit)
            {
                double T29 = 3;
                double W29 = 60;
                double V29 = 3;

                qvBbio[0] = Math.Max(W29, V29 * aRT_Groupe.SU);
                qvBbio[1] = T29 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Hotel_3_4_5_etoile_partie_nuit)
            {
                double T30 = 2.2;
                double W30 = 60;
                double V30 = 2.2;

                qvBbio[0] = Math.Max(W30, V30 * aRT_Groupe.SU);
                qvBbio[1] = T30 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Hotel_0_1_2_etoile_partie_jour)
            {
                double T31 = 8;
                double W31 = 60;
                double V31 = 0;

                // With V at 0 the product is 0 for any finite SU, so the unoccupied flow for this
                // usage is always the floor of 60.
                qvBbio[0] = Math.Max(W31, V31 * aRT_Groupe.SU);
                qvBbio[1] = T31 * aRT_Groupe.SU;
                
            }
            else if (aDataZoneUsage == RT_Usage.Hotel_3_4_5_etoile_partie_jour)
            {
                double T32 = 7;
                double W32 = 60;
                double V32 = 0;

                qvBbio[0] = Math.Max(W32, V32 * aRT_Groupe.SU);
                qvBbio[1] = T32 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Creche_garderie_pouponniere)
            {
                double T33 = 4.7;
                double W33 = 60;
                double V33 = 0.75;

                qvBbio[0] = Math.Max(W33, V33 * aRT_Groupe.SU);
                qvBbio[1] = T33 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Restauration_continue)
            {
                // The four restaurant usages share T = 10, W = 60 and V = 0.5, so they yield
                // identical flows for the same SU.
                double T34 = 10;
                double W34 = 60;
                double V34 = 0.5;

                qvBbio[0] = Math.Max(W34, V34 * aRT_Groupe.SU);
                qvBbio[1] = T34 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Restauration_1_Repas_Jour_5_7)
            {
                double T35 = 10;
                double W35 = 60;
                double V35 = 0.5;

                qvBbio[0] = Math.Max(W35, V35 * aRT_Groupe.SU);
                qvBbio[1] = T35 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Restauration_2_repas_Jour_7_7)
            {
                double T36 = 10;
                double W36 = 60;
                double V36 = 0.5;

                qvBbio[0] = Math.Max(W36, V36 * aRT_Groupe.SU);
                qvBbio[1] = T36 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Restauration_2_Repas_Jour_6_7)
            {
                double T37 = 10;
                double W37 = 60;
                double V37 = 0.5;

                qvBbio[0] = Math.Max(W37, V37 * aRT_Groupe.SU);
                qvBbio[1] = T37 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Centre_commercial_Magasin_ZI)
            {
                double T38 = 3.7;
                double W38 = 60;
                double V38 = 0;

                qvBbio[0] = Math.Max(W38, V38 * aRT_Groupe.SU);
                qvBbio[1] = T38 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Vestiaires)
            {
                double T39 = 6.7;
                double W39 = 60;
                // V equals T here, so once SU exceeds 60/6.7 ≈ 8.96 the unoccupied and occupied
                // flows are equal.
                double V39 = 6.7;

                qvBbio[0] = Math.Max(W39, V39 * aRT_Groupe.SU);
                qvBbio[1] = T39 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Residence_Medicalisee)
            {
                double T40 = 4.5;
                double W40 = 60;
                double V40 = 4.5;

                qvBbio[0] = Math.Max(W40, V40 * aRT_Groupe.SU);
                qvBbio[1] = T40 * aRT_Groupe.SU;

            }
            else if (aDataZoneUsage == RT_Usage.Hopital_partie_nuit)
            {
                double T41 = 4.5;
                double W41 = 60;
                double V41 = 4.5;

                qvBbio[0] = Math.Max(W41, V41 * aRT_Groupe.SU);
                qvBbio[1] = T41 * aRT_Groupe.SU;
               

            }
            else if (aDataZoneUsage == RT_Usage.Hopital_partie_jour)
            {
                double T42 = 4.5;
                double W42 = 60;
                double V42 = 0;

                qvBbio[0] = Math.Max(W42, V42 * aRT_Groupe.SU);
                qvBbio[1] = T42 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Aerogare)
            {
                double T43 = 4;
                double W43 = 60;
                double V43 = 0.3;

                qvBbio[0] = Math.Max(W43, V43 * aRT_Groupe.SU);
                qvBbio[1] = T43 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Industrie_3_87j_7j)
            {
                double T44 = 3.1;
                double W44 = 60;
                double V44 = 0;

                qvBbio[0] = Math.Max(W44, V44 * aRT_Groupe.SU);
                qvBbio[1] = T44 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Industrie_8_18)
            {
                double T45 = 3.1;
                double W45 = 60;
                double V45 = 0;

                qvBbio[0] = Math.Max(W45, V45 * aRT_Groupe.SU);
                qvBbio[1] = T45 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Gymnase_municipal_scolaire)
            {
                double T46 = 3;
                double W46 = 60;
                double V46 = 1;

                qvBbio[0] = Math.Max(W46, V46 * aRT_Groupe.SU);
                qvBbio[1] = T46 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7)
            {
                double T47 = 8;
                double W47 = 60;
                double V47 = 0.3;

                qvBbio[0] = Math.Max(W47, V47 * aRT_Groupe.SU);
                qvBbio[1] = T47 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
            {
                double T48 = 8;
                double W48 = 60;
                double V48 = 0.3;

                qvBbio[0] = Math.Max(W48, V48 * aRT_Groupe.SU);
                qvBbio[1] = T48 * aRT_Groupe.SU;


            }
            else if (aDataZoneUsage == RT_Usage.Gymnase_salle_de_sport_prive)
            {
                double T49 = 3;
                double W49 = 60;
                double V49 = 1;

                qvBbio[0] = Math.Max(W49, V49 * aRT_Groupe.SU);
                qvBbio[1] = T49 * aRT_Groupe.SU;


            }
            else
            {
                // Usages without a coefficient set take the flows entered on the group, still
                // subject to the unit conversion below.
                qvBbio[0] = aRT_Groupe.Qv_inocc_BBIO;
                qvBbio[1] = aRT_Groupe.Qv_occ_BBIO;

            }

            //Unit conversion
            qvBbio[0] /= ConvToM3S;
            qvBbio[1] /= ConvToM3S;

            return qvBbio;
        
        }

        /// <summary>
        /// Converts every entered outlet of the group into one COMETH extraction or supply record.
        /// It first fixes the loss-factor table, the tightness table and the pressure difference
        /// from the typology, then takes one of two loops. Non-residential typologies resolve each
        /// outlet's mechanical system and a regulation ratio. Residential typologies compute one
        /// time-weighted flow from peak and base values. Supply outlets also bring their attached
        /// emitters and local fans into the target group.
        /// </summary>
        private void Convert_Data_Bouche_Conduit_Th_C(RT_Data_Zone aDataZone, RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Indexed by the outlet's E_Ventil_Deperdition value. The Composant_ATec_ou_equivalent
            // case bypasses this table and reads Cdep_Value from the outlet.
            double[] ConversionData_Cdep = new double[2] { 1.30, 1.15 };
            // Leakage coefficient indexed by the integer value of E_Classe_Etancheite, so the
            // entry order has to follow the enum order.
            double[] ConversionData_Pa2_3 = new double[4] { 0.027e-3, 0.009e-3, 0.003e-3, 0.0675e-3 };

            // Pressure difference for the leakage formula: 80 for Typologie_Maison_Individuelle,
            // 160 for Typologie_Residentiel_Collectif and 250 for any other typology. The first
            // matching test wins.
            double deltaP;
            //On modifie le deltaP à appliquer pour les maisons individuelles
            if(aTypologie_Base is Typologie_Maison_Individuelle)
            {
                deltaP = 80.0;
            }
            else if(aTypologie_Base is Typologie_Residentiel_Collectif)
            {
                deltaP = 160.0;
            }
            else
            {
                deltaP = 250.0; //Valeur par défaut Pa
            }

            // Non-residential branch, taken by every typology that is not a Typologie_Residentiel.
            if (!(aTypologie_Base is Typologie_Residentiel))
            {
                // When no duct surface is entered, this factor is applied to the larger of the
                // night-cooling flow and the design flow. For example, max(200, 300) × 0.05 = 15.
                double ratioDebitExtractionMax = 0.05;
                //ratioDebitExtractionMax pourcentage défini comme étant le flux thermique 
                //utile maximum de l'occupation valant 30 W par m² de surface habitable

                double qspecRepMaxRaf = 0.0, qspecSouMaxRaf = 0.0;


                //Ratio de débit au ralenti pour les conduits de soufflage et de reprise
                double[] ratioReduitMin = new double[3] { 1.0, 0.9, 0.8 };
                // Records are appended in source order. An input error on one outlet leaves the
                // records already built for earlier outlets in aData_Groupe.
                foreach (RT_Data_Bouche_Conduit aData_Bouche_Conduit in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    // Each outlet must reference a mechanical system. An id of 0, or an id that
                    // GetElementAtIndex does not resolve, is rejected before any record is built
                    // for that outlet.
                    if (aData_Bouche_Conduit.Id_Systeme_Mecanique == 0)
                    {
                        throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aData_Bouche_Conduit);
                    }
                    // The outlet's Id_Systeme_Mecanique is the lookup key into the mechanical
                    // system collection; a null result means no system matched it.
                    IRT_Data_Ventilation_Mecanique aRT_Data_Ven_Meca = aVentilation_Mecanique_Collection.GetElementAtIndex(aData_Bouche_Conduit.Id_Systeme_Mecanique);
                    if (aRT_Data_Ven_Meca == null)
                    {
                        throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aData_Bouche_Conduit);
                    }
                    bool isCTA_DAC = false;
                    bool isCTAButteAValeurVariable = false;

                    // CTA_DAC sets isCTA_DAC, and CTA_DAV or CTA_DAC_TV set
                    // isCTAButteAValeurVariable. Either flag forces the regulation ratio to 1 and
                    // makes the duct surface use the Qv_*_CH flows instead of the occupied flows.
                    isCTA_DAC = aRT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC;
                    isCTAButteAValeurVariable = aRT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV || aRT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV;

                    //Gestion de la régulation des Client
                    double qvRegulValue;

                    // The ratio comes from ratioReduitMin, indexed by the outlet's
                    // E_Type_Regulation_Ventilation_Non_Residentiel value.
                    // Dispositif_ATec_ou_equivalent is the exception and takes the outlet's own
                    // Cndbnr_Value.
                    if (aData_Bouche_Conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Dispositif_ATec_ou_equivalent)
                    {
                        qvRegulValue = ratioReduitMin[(int)aData_Bouche_Conduit.Type_Regul_Non_Res];
                    }
                    else
                    {
                        qvRegulValue = aData_Bouche_Conduit.Cndbnr_Value;
                    }
                    // A CTA_DAC outlet is accepted only with Aucune_regulation_des_debits. Any
                    // other regulation is an input error naming the Type_Regul_Non_Res field.
                    if (isCTA_DAC && aData_Bouche_Conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Aucune_regulation_des_debits)
                    {
                        throw new InputDataException("Une centrale de traitement d'air à débit d'air constant ne peut avoir une régulation de débit", aData_Bouche_Conduit, nameof(aData_Bouche_Conduit.Type_Regul_Non_Res));
                    }
                    // Whatever was looked up, both CTA flags reset the ratio to 1, so only the
                    // occupied flows of other systems are reduced.
                    if (isCTA_DAC || isCTAButteAValeurVariable)
                    {
                        qvRegulValue = 1.0;
                    }
                    //Gestion des déperditions du Client
                    double cdepValue;
                    // The loss factor comes from ConversionData_Cdep unless the outlet declares an
                    // ATec component, in which case the entered Cdep_Value is used as is.
                    if (aData_Bouche_Conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                    {
                        cdepValue = ConversionData_Cdep[(int)aData_Bouche_Conduit.Cdep];
                    }
                    else
                    {
                        cdepValue = aData_Bouche_Conduit.Cdep_Value;
                    }

                    E_Classe_Etancheite aclasseEtancheite ;
                    // In the Impact_Ventilation_Classe_B study, every outlet not in Classe_C is
                    // evaluated as Classe_B. Classe_C outlets, and all other study types, keep the
                    // entered class.
                    if(aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && aData_Bouche_Conduit.Classe_Etancheite!= E_Classe_Etancheite.Classe_C)
                    {
                        aclasseEtancheite = E_Classe_Etancheite.Classe_B;
                    }
                    else
                    {
                        aclasseEtancheite = aData_Bouche_Conduit.Classe_Etancheite;
                    }

                    double classeEtancheite = ConversionData_Pa2_3[(int)aclasseEtancheite];
                    // Exponent applied to deltaP; with the default 250 this gives 250^0.667 ≈
                    // 39.8.
                    double pexpValue = 0.667;

                    // Flux reprise specifique
                    if (aData_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                    {
                        //Case of connected emetter
                        if(aData_Bouche_Conduit.Emetteur_Collection.Count != 0)
                        {
                            // Only supply outlets may carry hot or cold emitters. An extraction
                            // outlet with any emitter is rejected before its record is built.
                            throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", aData_Bouche_Conduit);
                        }


                        COMETH_Data_Bouche_Conduit_Repris aData_Bouchereprise = new COMETH_Data_Bouche_Conduit_Repris();
                        aData_Bouchereprise.Index = aData_Bouche_Conduit.Index;

                        // The occupied extraction flow is reduced by the regulation ratio, while
                        // the unoccupied, CH and ZN flows get only the loss factor. For example,
                        // factor 1.30, entered Qv_rep_occ 1000 and ratio 0.9 give -1.30 × 1000 ×
                        // 0.9 = -1170 before division by ConvToM3S.
                        aData_Bouchereprise.Qv_rep_dep_occ = -cdepValue * aData_Bouche_Conduit.Qv_rep_occ * qvRegulValue / ConvToM3S;
                        aData_Bouchereprise.Qv_rep_dep_inocc = -cdepValue * aData_Bouche_Conduit.Qv_rep_inocc / ConvToM3S;
                        aData_Bouchereprise.Qv_rep_CH_dep = -cdepValue * aData_Bouche_Conduit.Qv_rep_CH / ConvToM3S;
                        aData_Bouchereprise.Qv_rep_ZN_dep_inocc = -cdepValue * aData_Bouche_Conduit.Qv_rep_ZN_inocc / ConvToM3S;
                        aData_Bouchereprise.Qv_rep_ZN_dep_occ = -cdepValue * aData_Bouche_Conduit.Qv_rep_ZN_occ / ConvToM3S;

                        // An entered surface (Valeur_saisie) is taken as is and must be non-zero.
                        // Otherwise the surface is 5 % of the larger absolute value of the
                        // night-cooling flow and either the CH flow (CTA units) or the occupied
                        // flow (other systems).
                        if (aData_Bouche_Conduit.valeur_surface_conduit_rep == E_type_valeur_surface_conduit.Valeur_saisie)
                        {
                            if (aData_Bouche_Conduit.A_cond_rep == 0.0)
                            {
                                //altération de la règle venant du client.
                                throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de reprise A_cond_rep");
                            }
                            else
                            {
                                qspecRepMaxRaf = aData_Bouche_Conduit.A_cond_rep;
                            }
                        }
                        else if (isCTA_DAC || isCTAButteAValeurVariable)
                        {
                            // Math.Abs makes the comparison independent of the sign of the entered
                            // flows; for example, max(|-200|, |300|) × 0.05 = 15.
                            qspecRepMaxRaf = Math.Max(Math.Abs(aData_Bouche_Conduit.Qspec_rep_rafnoc), Math.Abs(aData_Bouche_Conduit.Qv_rep_CH)) * ratioDebitExtractionMax;
                        }
                        else
                        {
                            qspecRepMaxRaf = Math.Max(Math.Abs(aData_Bouche_Conduit.Qspec_rep_rafnoc), Math.Abs(aData_Bouche_Conduit.Qv_rep_occ)) * ratioDebitExtractionMax;
                        }
                        // The surface used for leakage, whether entered or derived, is also stored
                        // on the record.
                        aData_Bouchereprise.A_cond_rep = qspecRepMaxRaf;
                        // Leakage = -3600 × class coefficient × deltaP^0.667 × surface /
                        // ConvToM3S. With the table's second coefficient, deltaP 250 and surface
                        // 15: 3600 × 0.009e-3 × 39.8 × 15 ≈ 19.3, stored as -19.3 / ConvToM3S.
                        aData_Bouchereprise.Qv_rep_fuites = -3600 * classeEtancheite * Math.Pow(deltaP, pexpValue) * qspecRepMaxRaf / ConvToM3S;
                        aData_Bouchereprise.Ratfuitevc = aData_Bouche_Conduit.Ratfuitevc;
                        // The extraction duct resistance must be strictly positive. Zero or a
                        // negative value is rejected with the R_rep field named.
                        if (aData_Bouche_Conduit.R_rep <= 0.0)
                        {
                            throw new InputDataException("La résistance thermique de la partie du conduit de reprise hors volume chauffé doit être strictement positive", aData_Bouche_Conduit, nameof(aData_Bouche_Conduit.R_rep));
                        }
                        aData_Bouchereprise.R_rep = aData_Bouche_Conduit.R_rep;
                        aData_Bouchereprise.Index_Systeme_Mecanique = aData_Bouche_Conduit.Id_Systeme_Mecanique;

                        // The night-cooling extraction flow is stored negated and converted,
                        // matching the sign of the other extraction flows.
                        aData_Bouchereprise.Qrep_rafnoc = -aData_Bouche_Conduit.Qspec_rep_rafnoc / ConvToM3S;
                        aData_Groupe.Bouche_Conduit_Collection.Add(aData_Bouchereprise);
                    }

                    // Flux soufflage specifique
                    else
                    {
                        // Supply outlets follow the same loss, regulation and leakage rules as
                        // extraction but keep positive flows. They also add the minimum ratios and
                        // the emitters attached to the outlet.
                        COMETH_Data_Bouche_Conduit_Soufflage aData_Bouchesoufflage = new COMETH_Data_Bouche_Conduit_Soufflage();
                        aData_Bouchesoufflage.Index = aData_Bouche_Conduit.Index;

                        aData_Bouchesoufflage.Qv_souf_dep_occ = cdepValue * aData_Bouche_Conduit.Qv_souf_occ * qvRegulValue / ConvToM3S;
                        aData_Bouchesoufflage.Qv_souf_dep_inocc = cdepValue * aData_Bouche_Conduit.Qv_souf_inocc / ConvToM3S;
                        aData_Bouchesoufflage.Qv_souf_CH_dep = cdepValue * aData_Bouche_Conduit.Qv_souf_CH / ConvToM3S;
                        aData_Bouchesoufflage.Qv_souf_ZN_dep_inocc = cdepValue * aData_Bouche_Conduit.Qv_souf_ZN_inocc / ConvToM3S;
                        aData_Bouchesoufflage.Qv_souf_ZN_dep_occ = cdepValue * aData_Bouche_Conduit.Qv_souf_ZN_occ / ConvToM3S;
                        // Minimum ratios are the raw ZN flows divided by the raw CH supply flow;
                        // for example, Qv_souf_ZN_occ 200 over Qv_souf_CH 800 gives 0.25.
                        aData_Bouchesoufflage.Taux_AN_min_occ = aData_Bouche_Conduit.Qv_souf_ZN_occ / aData_Bouche_Conduit.Qv_souf_CH;
                        aData_Bouchesoufflage.Taux_AN_min_inocc = aData_Bouche_Conduit.Qv_souf_ZN_inocc / aData_Bouche_Conduit.Qv_souf_CH;

                        if (aData_Bouche_Conduit.valeur_surface_conduit_souf == E_type_valeur_surface_conduit.Valeur_saisie)
                        {
                            if (aData_Bouche_Conduit.A_cond_souf == 0.0)
                            {
                                //altération de la règle venant du client.
                                throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de soufflage A_cond_souf");
                            }
                            else
                            {
                                qspecSouMaxRaf = aData_Bouche_Conduit.A_cond_souf;
                            }
                        }
                        else if (isCTA_DAC || isCTAButteAValeurVariable)
                        {
                            // Supply flows are compared as entered, without the Math.Abs used on
                            // the extraction side.
                            qspecSouMaxRaf = Math.Max(aData_Bouche_Conduit.Qspec_souf_rafnoc, aData_Bouche_Conduit.Qv_souf_CH) * ratioDebitExtractionMax;
                        }
                        else
                        {
                            qspecSouMaxRaf = Math.Max(aData_Bouche_Conduit.Qspec_souf_rafnoc, aData_Bouche_Conduit.Qv_souf_occ) * ratioDebitExtractionMax;
                        }


                        aData_Bouchesoufflage.A_cond_souf = qspecSouMaxRaf;
                        // Same leakage formula as extraction, but positive.
                        aData_Bouchesoufflage.Qv_souf_fuites = 3600 * classeEtancheite * Math.Pow(deltaP, pexpValue) * qspecSouMaxRaf / ConvToM3S;
                        aData_Bouchesoufflage.Ratfuitevc = aData_Bouche_Conduit.Ratfuitevc;
                        if (aData_Bouche_Conduit.R_souf <= 0.0)
                        {
                            throw new InputDataException("La résistance thermique de la partie du conduit de soufflage hors volume chauffé doit être strictement positive", aData_Bouche_Conduit, nameof(aData_Bouche_Conduit.R_souf));
                        }
                        aData_Bouchesoufflage.R_souf = aData_Bouche_Conduit.R_souf;
                        aData_Bouchesoufflage.Index_Systeme_Mecanique = aData_Bouche_Conduit.Id_Systeme_Mecanique;
                        // Have_Emetteur records whether any emitter is attached; the loop below
                        // then converts each one.
                        if (aData_Bouche_Conduit.Emetteur_Collection.Count != 0)
                        {
                            aData_Bouchesoufflage.Have_Emetteur = true;
                        }
                        else
                        {
                            aData_Bouchesoufflage.Have_Emetteur = false;
                        }
                        if (aData_Bouche_Conduit.Emetteur_Collection != null)
                        {
                            // Each attached emitter is converted with Etude_Conventionnelle,
                            // whatever aType_Etude_Sensibilite is. One emitter can yield a hot
                            // record, a cold record and a local fan record at once. Hot and cold
                            // records are flagged as connected and carry the outlet Index as
                            // IdBoucheConduit.
                            foreach (RT_Data_Emetteur emt in aData_Bouche_Conduit.Emetteur_Collection)
                            {
                                if (emt.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                {
                                    COMETH_Data_Emetteur_Chaud comethenr = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(emt, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                    comethenr.IsConnectedToBoucheConduit = true;
                                    comethenr.IdBoucheConduit = aData_Bouche_Conduit.Index;
                                    aData_Groupe.Emetteur_Chaud_Collection.Add(comethenr);
                                }

                                if (emt.Is_emetteur_froid == RT_Oui_Non.Oui)
                                {


                                    COMETH_Data_Emetteur_Froid comethenr = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(emt, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                    comethenr.IsConnectedToBoucheConduit = true;
                                    comethenr.IdBoucheConduit = aData_Bouche_Conduit.Index;
                                    aData_Groupe.Emetteur_Froid_Collection.Add(comethenr);
                                }

                                // A local fan record is added for every emitter whose Gest_vcv is
                                // not Pas_De_Ventilateur, independently of the hot and cold flags.
                                if (emt.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                                {
                                    COMETH_Data_Ventilateur_Local comethenr = Convert_Data_Ventilateur_Local(emt);
                                    aData_Groupe.Ventilateur_Local_Collection.Add(comethenr);
                                }
                            }
                        }
                        // The night-cooling supply flow is converted with a positive sign, and the
                        // supply record is appended after its emitters.
                        aData_Bouchesoufflage.Qsouf_rafnoc = aData_Bouche_Conduit.Qspec_souf_rafnoc / ConvToM3S;
                        aData_Groupe.Bouche_Conduit_Collection.Add(aData_Bouchesoufflage);
                    }
                }
            }

            else
            {
                // Residential branch. s1 is indexed by the outlet's Type_Regul_Res value and gives
                // the weight of the peak flow when averaging over allHeures. The same value is
                // stored as Dugd.
                double[] s1 = new double[2] { 14.0, 7.0 };
                double allHeures = 168;
                // The first 0.05 sizes Typologie_Maison_Individuelle surfaces from SHAB; the
                // second sizes Typologie_Residentiel_Collectif surfaces from the outlet flows.
                double ratioDebitExtractionMax = 0.05;
                double ratioDebitExtractionMax2 = 0.05;
                double qspecRepMaxRaf = 0.0, qspecSouMaxRaf = 0.0;

                // The first pass totals the peak flow per outlet type. It must finish before the
                // second pass so that each house outlet can take its share of SHAB for the duct
                // surface.
                double sqvTotPointeRep = 0.0, sqvTotPointeSou = 0.0;

                //Calcul du débit total calcule en cas de rédutcion en comble
                foreach (RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    if (aRT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                    {
                        sqvTotPointeRep=sqvTotPointeRep+aRT_Data_Bouche_Conduit.Qv_rep_pointe;
                    }
                    if (aRT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Soufflage)
                    {
                        sqvTotPointeSou =sqvTotPointeSou+ aRT_Data_Bouche_Conduit.Qv_souf_pointe;
                    }
                }

                foreach (RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Groupe.Bouche_Conduit_Collection)
                {
                    // The mechanical system id must be non-zero here; it is then copied to the
                    // record unchanged.
                    if (aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == 0)
                    {
                        throw new InputDataException("Une bouche et son conduit n'ont pas été relié à un système de ventilation", aRT_Data_Bouche_Conduit);
                    }
                    //Gestion de la régulation des Client
                    double qvRegulValue = s1[(int)aRT_Data_Bouche_Conduit.Type_Regul_Res];

                    // Same loss-factor and tightness-class rules as the non-residential branch.
                    double cdepValue;
                    if (aRT_Data_Bouche_Conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                    {
                        cdepValue = ConversionData_Cdep[(int)aRT_Data_Bouche_Conduit.Cdep];
                    }
                    else
                    {
                        cdepValue = aRT_Data_Bouche_Conduit.Cdep_Value;
                    }
                    E_Classe_Etancheite aclasseEtancheite;
                    if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && aRT_Data_Bouche_Conduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C)
                    {
                        aclasseEtancheite = E_Classe_Etancheite.Classe_B;
                    }
                    else
                    {
                        aclasseEtancheite = aRT_Data_Bouche_Conduit.Classe_Etancheite;
                    }
                    double classeEtancheite = ConversionData_Pa2_3[(int)aclasseEtancheite];

                    double pexpValue = 0.667;

                    // Flux reprise specifique
                    if (aRT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                    {
                        //Case of connected emetter
                        if (aRT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                        {
                            // Same rule as the non-residential branch: emitters may only sit on
                            // supply outlets.
                            throw new InputDataException("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", aRT_Data_Bouche_Conduit);
                        }
                        COMETH_Data_Bouche_Conduit_Repris aCD_Bche = new COMETH_Data_Bouche_Conduit_Repris();
                        aCD_Bche.Index = aRT_Data_Bouche_Conduit.Index;

                        // Dugd keeps the s1 weight (14 or 7) that is used in the averaging below.
                        aCD_Bche.Dugd = qvRegulValue;




                        // One averaged flow serves both occupancy states: peak weighted by
                        // qvRegulValue and base by allHeures minus that weight, over allHeures,
                        // then scaled by cdep. Example with peak 100, base 50, weight 14 and cdep
                        // 1.30: (-1400 - 50×154)/168 = -54.17, × 1.30 = -70.42, then / ConvToM3S.
                        double qvDepOccCorrig = cdepValue * ((-aRT_Data_Bouche_Conduit.Qv_rep_pointe * qvRegulValue - aRT_Data_Bouche_Conduit.Qv_rep_base * (allHeures - qvRegulValue)) / allHeures) / ConvToM3S;
                        aCD_Bche.Qv_rep_dep_occ = qvDepOccCorrig;
                        aCD_Bche.Qv_rep_dep_inocc = qvDepOccCorrig;



                        // This outlet's share of the total extraction peak flow from the first
                        // pass; for example, 45 out of 180 gives 0.25.
                        double ratiodebit = aRT_Data_Bouche_Conduit.Qv_rep_pointe / sqvTotPointeRep;

                        // An entered surface must be non-zero. Otherwise the surface depends on
                        // which of the two residential typologies applies.
                        if (aRT_Data_Bouche_Conduit.valeur_surface_conduit_rep == E_type_valeur_surface_conduit.Valeur_saisie)
                        {
                            if (aRT_Data_Bouche_Conduit.A_cond_rep == 0.0)
                            {
                                //altération de la règle venant du client.
                                throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de reprise A_cond_rep");
                            }
                            else
                            {
                                qspecRepMaxRaf = aRT_Data_Bouche_Conduit.A_cond_rep;
                            }
                        }
                        else
                        {
                            //Modification des règles de calculs du débit de fuite à pression constante pour les logements suite aux premiers tests réalisés avec Ademe
                            //Cf mail du 25 mars 2021.
                            if (aTypologie_Base is Typologie_Maison_Individuelle) // typologie logement

                            {
                                // House: surface = share × SHAB × 0.05; for example, 0.25 × 120 ×
                                // 0.05 = 1.5. Because the shares add up to 1, the group's
                                // extraction outlets together get SHAB × 0.05.
                                qspecRepMaxRaf = ratiodebit * aRT_Groupe.SHAB * ratioDebitExtractionMax;
                            }
                            if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                // Collective housing: 5 % of the larger absolute value of the
                                // night-cooling flow and the peak extraction flow.
                                qspecRepMaxRaf = Math.Max(Math.Abs(aRT_Data_Bouche_Conduit.Qspec_rep_rafnoc), Math.Abs(-aRT_Data_Bouche_Conduit.Qv_rep_pointe)) * ratioDebitExtractionMax2;
                            }
                        }
                        aCD_Bche.A_cond_rep = qspecRepMaxRaf;

                        // Same leakage formula as the non-residential branch, using the deltaP
                        // chosen from the typology above.
                        aCD_Bche.Qv_rep_fuites = -3600 * classeEtancheite * Math.Pow(deltaP, pexpValue) * qspecRepMaxRaf / ConvToM3S;
                        aCD_Bche.Ratfuitevc = aRT_Data_Bouche_Conduit.Ratfuitevc;
                        aCD_Bche.R_rep = aRT_Data_Bouche_Conduit.R_rep;
                        aCD_Bche.Index_Systeme_Mecanique = aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique;

                        // The night-cooling extraction flow is stored negated and converted before
                        // the record is appended.
                        aCD_Bche.Qrep_rafnoc = -aRT_Data_Bouche_Conduit.Qspec_rep_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(aCD_Bche);
                    }
                    else
                    // Flux soufflage 
                    {
                        COMETH_Data_Bouche_Conduit_Soufflage aCD_Bche = new COMETH_Data_Bouche_Conduit_Soufflage();
                        aCD_Bche.Index = aRT_Data_Bouche_Conduit.Index;

                        aCD_Bche.Dugd = qvRegulValue;
               
                        // Supply uses the same average with positive peak and base terms. For
                        // example, peak 90, base 30, weight 7 and cdep 1.15 give (630 +
                        // 30×161)/168 = 32.5, × 1.15 = 37.375 before ConvToM3S.
                        double qvDepOccCorrig = cdepValue * ((((aRT_Data_Bouche_Conduit.Qv_souf_pointe) * qvRegulValue + aRT_Data_Bouche_Conduit.Qv_souf_base* (allHeures - qvRegulValue)) / allHeures)) / ConvToM3S;
                        aCD_Bche.Qv_souf_dep_occ = qvDepOccCorrig;
                        aCD_Bche.Qv_souf_dep_inocc = qvDepOccCorrig;

                        // This outlet's share of the total supply peak flow; the supply outlets'
                        // shares add up to 1 when that total is non-zero.
                        double ratiodebit = aRT_Data_Bouche_Conduit.Qv_souf_pointe / sqvTotPointeSou;

                        if (aRT_Data_Bouche_Conduit.valeur_surface_conduit_souf == E_type_valeur_surface_conduit.Valeur_saisie)
                        {
                            if (aRT_Data_Bouche_Conduit.A_cond_souf == 0.0)
                            {
                                //altération de la règle venant du client.
                                throw new Exception("veuillez saisir une valeur dans le champs Surface des conduits de soufflage A_cond_souf");
                            }
                            else
                            {
                                qspecSouMaxRaf = aRT_Data_Bouche_Conduit.A_cond_souf;
                            }
                        }
                        else
                        {
                            //Modification des règles de calculs du débit de fuite à pression constante pour les logements suite aux premiers tests réalisés avec Ademe
                            //Cf mail du 25 mars 2021.
                            if (aTypologie_Base is Typologie_Maison_Individuelle) // typologie logement

                            {
                                // House: the supply outlets split SHAB × 0.05 in proportion to
                                // their peak flows.
                                qspecSouMaxRaf = ratiodebit * aRT_Groupe.SHAB * ratioDebitExtractionMax;
                            }
                            if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                // Compared without Math.Abs, as in the non-residential supply
                                // case.
                                qspecSouMaxRaf = Math.Max(aRT_Data_Bouche_Conduit.Qspec_souf_rafnoc, aRT_Data_Bouche_Conduit.Qv_souf_pointe) * ratioDebitExtractionMax2;
                            }
                        }
                        aCD_Bche.A_cond_souf = qspecSouMaxRaf;

                        // Positive leakage flow from the same coefficient, deltaP and exponent as
                        // extraction.
                        aCD_Bche.Qv_souf_fuites = 3600*classeEtancheite * Math.Pow(deltaP, pexpValue) * qspecSouMaxRaf / ConvToM3S;
                        aCD_Bche.Ratfuitevc = aRT_Data_Bouche_Conduit.Ratfuitevc;
                        aCD_Bche.R_souf = aRT_Data_Bouche_Conduit.R_souf;
                        aCD_Bche.Index_Systeme_Mecanique = aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique;

                        // Emitter handling matches the non-residential supply branch: same flags,
                        // conventional study type and local fan rule.
                        if (aRT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                        {
                            aCD_Bche.Have_Emetteur = true;
                        }
                        else
                        {
                            aCD_Bche.Have_Emetteur = false;
                        }
                        if (aRT_Data_Bouche_Conduit.Emetteur_Collection != null)
                        {
                            foreach (RT_Data_Emetteur emt in aRT_Data_Bouche_Conduit.Emetteur_Collection)
                            {
                                if (emt.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                {
                                    COMETH_Data_Emetteur_Chaud comethenr = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Chaud(emt, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                    comethenr.IsConnectedToBoucheConduit = true;
                                    comethenr.IdBoucheConduit = aRT_Data_Bouche_Conduit.Index;
                                    aData_Groupe.Emetteur_Chaud_Collection.Add(comethenr);
                                }

                                if (emt.Is_emetteur_froid == RT_Oui_Non.Oui)
                                {


                                    COMETH_Data_Emetteur_Froid comethenr = new Prepro_Emetteur_Service().Convert_Data_Emetteur_Froid(emt, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                    comethenr.IsConnectedToBoucheConduit = true;
                                    comethenr.IdBoucheConduit = aRT_Data_Bouche_Conduit.Index;
                                    aData_Groupe.Emetteur_Froid_Collection.Add(comethenr);
                                }

                                if (emt.Gest_vcv != E_Gestion_Ventilation.Pas_De_Ventilateur)
                                {
                                    COMETH_Data_Ventilateur_Local comethenr = Convert_Data_Ventilateur_Local(emt);
                                    aData_Groupe.Ventilateur_Local_Collection.Add(comethenr);
                                }
                            }
                        }

                        // The night-cooling supply flow is stored positive and converted, and the
                        // record is appended after its emitters.
                        aCD_Bche.Qsouf_rafnoc = aRT_Data_Bouche_Conduit.Qspec_souf_rafnoc / ConvToM3S;

                        aData_Groupe.Bouche_Conduit_Collection.Add(aCD_Bche);
                    }
                }
            }
        }
    }
}
