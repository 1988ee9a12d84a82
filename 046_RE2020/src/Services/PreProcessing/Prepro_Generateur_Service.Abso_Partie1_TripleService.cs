/*
 * Turns input generator records into calculation-side heat-pump objects and checks or adjusts
 * their data. Each multi-service builder hands its sub-generators to the single-service builder
 * for that technology and casts the results to the expected subtypes. It then copies the shared
 * identity, source and priority fields and derives a two-value downstream temperature array from
 * the children. The rest of the file sizes the performance matrices and validates certified input
 * matrices, derates non-certified COP cells, and copies or defaults the operating parameters of a
 * single-service gas absorption unit.
 */
using RE2020.Entree.Gen;
using RE2020.Core;


namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        #region Création objet metier à partie des data

        /// <summary>
        /// Builds a gas-absorption double-service generator (heating plus DHW). Both children come
        /// from Create_Generateur_Thermodynamique_Absorption_Gaz and are cast to their heating and
        /// DHW subtypes. If that builder returns any other type, the cast throws
        /// InvalidCastException. The children are built first because the downstream flow id and
        /// the temperature array are read from them.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_AbsoGaz_DoubleService(RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService aT_Data_Generateur)
        {
            COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService newData = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService();
            newData.Id_Parent_Production_Stockage = aT_Data_Generateur.Id_Parent_Production_Stockage;
            newData.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)Create_Generateur_Thermodynamique_Absorption_Gaz(aT_Data_Generateur.Generateur_Thermo_Chauffage);
            newData.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)Create_Generateur_Thermodynamique_Absorption_Gaz(aT_Data_Generateur.Generateur_Thermo_Ecs);
            newData.Id_type = E_Generateur.PAC_A_Absorption;
            // Reading Id_Fl_Aval from the heating child requires that child to be assigned
            // already, so this line must stay after the child creation.
            newData.Id_Fl_Aval = newData.Generateur_Thermo_Chauffage.Id_Fl_Aval; //même si non utilisé
            newData.Rdim = aT_Data_Generateur.Rdim;
            newData.Index = aT_Data_Generateur.Index;
            newData.Name = aT_Data_Generateur.Name;
            newData.Id_Fl_Amont = aT_Data_Generateur.Id_Fl_Amont;
            newData.Id_Source_Amont = aT_Data_Generateur.Id_Source_Amont;
            newData.Idpriorite_Ch = aT_Data_Generateur.Idpriorite_Ch;
            newData.Idpriorite_Ecs = aT_Data_Generateur.Idpriorite_Ecs;
            newData.Id_En_Gen = E_Id_En_Gen.Gaz;
            newData.Pn_Gen = 0; //non utilisé
            newData.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            // The array holds the DHW child's first downstream temperature, then the heating
            // child's last one. For example, DHW {60, 65} and heating {35, 45, 55} with
            // Nb_Temp_Aval 3 give {60, 55}. A heating child with Nb_Temp_Aval of 0 makes the index
            // -1 and throws.
            newData.Val_Temp_Aval = new double[2] { newData.Generateur_Thermo_Ecs.Val_Temp_Aval[0], newData.Generateur_Thermo_Chauffage.Val_Temp_Aval[newData.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            newData.Nb_Temp_Aval = 2;
            // Rdim is pushed down to both children after they are built, replacing whatever the
            // child builder assigned.
            newData.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur.Rdim;
            newData.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur.Rdim;
            return newData;
        }
        /// <summary>
        /// Builds an electric compression triple-service generator (heating, DHW, cooling). It
        /// follows the same sequence as the double-service gas version, adding a cooling child and
        /// a cooling priority. Each child comes from Create_Generateur_Thermodynamique and is cast
        /// to its heating, DHW or cooling subtype, so a different returned type throws.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Elec_TripleService(RT_Data_Generateur_Thermodynamique_Elec_TripleService aT_Data_Generateur_Thermodynamique_Elec_TripleService)
        {

            COMETH_Data_Generateur_Thermodynamique_Elec_TripleService newData = new COMETH_Data_Generateur_Thermodynamique_Elec_TripleService();

            newData.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Parent_Production_Stockage;

            newData.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Chauffage);
            newData.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_Elec_ECS)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Ecs);
            newData.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Refroidissement);
            newData.Id_type = E_Generateur.PAC_Compression_Electrique;
            newData.Id_Fl_Aval = newData.Generateur_Thermo_Chauffage.Id_Fl_Aval; //même si non utilisé
            newData.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            newData.Index = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Index;
            newData.Name = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Name;
            newData.Id_Fl_Amont = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Fl_Amont;
            newData.Id_Source_Amont = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Source_Amont;
            newData.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Ch;
            newData.Idpriorite_Ecs = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Ecs;
            newData.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Fr;
            newData.Id_En_Gen = E_Id_En_Gen.Electricite;
            newData.Pn_Gen = 0; //non utilisé
            // Ret_Gnr is a fixed constant here and is not read from the input record.
            newData.Ret_Gnr = 0.6;
            newData.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            // Only the DHW and heating children feed the two downstream temperatures; the cooling
            // child's temperatures are not part of this array. The index rule is the same as for
            // the gas double service: the heating child's Nb_Temp_Aval must be at least 1.
            newData.Val_Temp_Aval = new double[2] { newData.Generateur_Thermo_Ecs.Val_Temp_Aval[0], newData.Generateur_Thermo_Chauffage.Val_Temp_Aval[newData.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            newData.Nb_Temp_Aval = 2;

            newData.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            newData.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            // All three children receive the parent's Rdim, so the parent and its sub-generators
            // share one value.
            newData.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            return newData;
        }

        //----

        private void InitializeMatriceCOMETHData(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // Matrix sizes come from the temperature arrays already set on the target: columns are
            // upstream temperatures and rows are downstream temperatures. For example, 4 upstream
            // and 3 downstream temperatures give 3×4 matrices. Either array being null makes this
            // line throw.
            int foundColTemp = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int foundRowTemp = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
            string id_Fou_Gen = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = foundColTemp;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = foundRowTemp;
            // Both matrices are allocated zero-filled whatever the certification status, and
            // Nb_Temp_Amont/Nb_Temp_Aval are overwritten to match them. Filling them is left to
            // the caller.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[foundRowTemp, foundColTemp]; ;
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[foundRowTemp, foundColTemp];
            // Input matrices are checked only for certified or measured data. Otherwise their
            // shapes are not inspected here.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // The checks run in a fixed order: Performance rows, then its columns, then Pabs,
                // then COR. The first mismatch throws an InputDataException naming the offending
                // field, so only one error is reported per call. Nothing is copied into the target
                // matrices here.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != foundRowTemp)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + id_Fou_Gen + " doit avoir " + foundRowTemp + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                }
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != foundColTemp)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + id_Fou_Gen + " doit avoir " + foundColTemp + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != foundRowTemp)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + foundRowTemp + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != foundColTemp)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + foundColTemp + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                }
                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != foundRowTemp)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + foundRowTemp + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }
                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != foundColTemp)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + foundColTemp + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }
            }
        }


        /// <summary>
        /// Derates the given COP matrix in place, cell by cell, according to the COR indicator
        /// matrix. The loop bounds come from COR, so aCop must be at least as large in both
        /// dimensions or the indexing throws.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie(double[,] aCop, RT_Data_Generateur_Thermodynamique_Elec_NonReversible aGenerateurThermo)
        {
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {
                    
                    // An indicator of 2 cuts the value by 10 %, for example 3.5 becomes 3.15. An
                    // indicator of 1 leaves the cell unchanged.
                    if (aGenerateurThermo.COR[i, j] == 2)
                    {
                        aCop[i, j] =  aCop[i, j] * 0.9;
                    }
                      
                    else if (aGenerateurThermo.COR[i, j] != 1 && aCop[i, j]!=0)
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                }
            }
        }


        /// <summary>
        /// Fills a single-service gas absorption target from its input record in layers. First the
        /// fields are copied straight across. Then defaults resolve the burner and exchanger
        /// settings and give Dfou0 and Deq by mode. Next the load parameters are adjusted according
        /// to the certification status. Last comes an override for on/off burners. Later steps
        /// deliberately overwrite values set by earlier ones.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
        {

            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;


            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;
            aData_Generateur_Thermodynamique.Id_type = E_Generateur.PAC_A_Absorption;
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Gaz;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            // Lim_Theta is converted by a plain enum cast, so its numeric value must line up with
            // an E_Type_Lim_T member.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0;
            aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg;
            //puisqu'il s'agit d'un pourcentage
            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Id_Saisonnier_ECS = aRT_Generateur_Thermodynamique.Id_Saisonnier_ECS;


            // The load-point parameter test runs on the input record before any default or penalty
            // is applied to the target.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);



            #region Gestion des variables non certifiées
            // With a default status the burner is taken to run in on/off cycles. That choice later
            // forces LRcontmin and CCP_LRcontmin to 1 in the final step.
            if (aRT_Generateur_Thermodynamique.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            else
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur;

            // The flue-gas exchanger flag is set only in heating or DHW mode. In cooling mode it
            // keeps whatever value the target already had.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Echangeur == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = false;
                else
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = aRT_Generateur_Thermodynamique.Echangeur_Eau_Ch_Fumee == RT_Oui_Non.Oui;
            }


            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Dfou0 depends on the emitter type in heating and cooling, and is 26 for DHW. An
                // emitter that matches none of the four listed types leaves Dfou0 untouched.
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                aData_Generateur_Thermodynamique.Dfou0 = 26;

            // Deq is picked per mode from the absorption system type. Air-to-water systems take
            // the lower values (0.5 in heating and cooling), and other systems fall to the else
            // branch. A mode outside the three tested leaves Deq unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique ||
                    aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature)
                    aData_Generateur_Thermodynamique.Deq = 0.5; //sysème thermodynamique abso chauffage 
                else
                    aData_Generateur_Thermodynamique.Deq = 1.3;//sysème thermodynamique abso chauffage 
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr == E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau)
                    aData_Generateur_Thermodynamique.Deq = 0.5; //sysème thermodynamique abso refroidissement
                else
                    aData_Generateur_Thermodynamique.Deq = 1.5;//sysème thermodynamique abso refroidissement 
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs == E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature)
                    aData_Generateur_Thermodynamique.Deq = 2.1;
                else
                    aData_Generateur_Thermodynamique.Deq = 2.9;

            }


            #region valeurs selon présence de certification Adaptative NF PAC ou PAC AIび
            // Justified (not certified) values are penalised against the input: LRcontmin gains
            // 0.1 and CCP_LRcontmin is cut by 10 %. Paux0 and Pertes_40deg are raised by 10 %. For
            // example, LRcontmin 0.3 becomes 0.4 and Paux0 20 becomes 22. A status that is neither
            // justified nor default keeps the values copied above.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + 0.1;//Méthode _ Page 34 _ Tableaux 13 &14 _ Lignes 11 & 46 _ Valeurs certifiées ou Calculées
                aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * 0.9; //Méthode _ Page 34 _ Tableaux 13 &14 _ Lignes 12 & 47 _ Valeurs certifiées ou Calculées
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1.1; //Méthode _ Page 34 _ Tableaux 13 &14 _ Lignes 15 & 50 _ Valeurs certifiées ou Calculées
                aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg * 1.1; //Méthode _ Page 34 _ Tableaux 13 &14 _ Lignes 16 & 51 _ Valeurs certifiées ou Calculées
            }
            #endregion

            #region valeurs des variables en cas d'absence de certification ou de justification
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // Default status replaces LRcontmin and CCP_LRcontmin with fixed values chosen by
                // mode and burner operation. Paux0 and Pertes_40deg keep their copied input
                // values.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;//Méthode _ Page 34 _ Tableau 13 _ Ligne 10 _ Valeurs par défaut

                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;//Méthode _ Page 34 _ Tableau 13 _ Ligne 10 _ Valeurs par défaut
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;//Méthode _ Page 34 _ Tableau 13 _ Ligne 11 _ Valeurs par défaut
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;//Méthode _ Page 34 _ Tableau 13 _ Ligne 45 _ Valeurs par défaut

                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;//Méthode _ Page 34 _ Tableau 13 _ Ligne 45 _ Valeurs par défaut
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;//Méthode _ Page 34 _ Tableau 13 _ Ligne 45 _ Valeurs par défaut

                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 1.0;//Méthode _ Page 34 _ Tableau 14 _ Ligne 45 _ Valeurs par défaut

                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.LRcontmin = 0.65;//Méthode _ Page 34 _ Tableau 14 _ Ligne 45 _ Valeurs par défaut
                    }
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.75;//Méthode _ Page 34 _ Tableau 14 _ Ligne 45 _ Valeurs par défaut
                }


            }

            // This runs after both status branches and tests the resolved burner mode on the
            // target. An on/off burner ends with both values at 1 whatever the certification
            // status. For example, a justified LRcontmin of 0.4 is replaced by 1.
            if (aData_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }
            #endregion
            #endregion

        }
        #endregion
    }
}
