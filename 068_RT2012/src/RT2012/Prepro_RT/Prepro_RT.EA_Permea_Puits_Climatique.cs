using System;
using RT2012.Extensions;
using RT2012.Constantes;
using RT2012.Entree.Bat;
using RT2012.Entree.Ven;
using RT2012.Entree.Eex;
using RT2012.Meteo;
using RT2012.Typologie;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT
    {
        //DEBUT MODIF 11/06/2014 Passage en absolu des ouvertures cf ATHINA-31 ---------------
        //Méthode de conversion de saisi en données d'entrées du moteur pour l'Entrée d'air
        /// <summary>
        /// Cf. 04_RT_Data_Batiment__Methode_de_conversion_de_données_saisie_en_données_d_entrées_moteur_Data.docx (11)
        /// On a besoin de pouvoir associer un coefficient de vent à chaque entrée d'air qui se trouve dans le moteur et seule
        /// l'entrée d'air dans le moteur le permet
        /// </summary>
        /// <param name="aRT_Data_Zone">données de l'entrée en RT avec correction des pont thermique</param>
        /// <param name="aZone">données de sortie en COMETH avec correction des pont thermique</param>
        /// <param name="aTypologie">typologie du batiment prit pour le calcul</param>
        /// <returns></returns>
        internal COMETH_Data_Zone Convert_Data_EA(RT_Data_Zone aRT_Data_Zone
                                                    , COMETH_Data_Zone aZone
                                                    , Typologie_Base aTypologie)
        {
            double lHauteur = aZone.Hauteur_Moyenne;
            E_Ecrantage lEcrantage = E_Ecrantage.Normal;
            // Zones taller than 3 m, unless GetIHeberg returns 1, get inlets at two heights per
            // facade. All other zones, including any zone of 3 m or less, take the single-height
            // branch below.
            if ((aRT_Data_Zone.Hauteur_Zone > 3) &&  (GetIHeberg(aTypologie) != 1))
            {
                //Logement, si Hauteur_Moyenne inférieure à 3 ventilation naturelle sinon mécanique dimensionnement Conventionnel
                double[] lHauteurs = new double[2] { 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15), 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15) };
                double lCp;
                Prepro_ventilation_Conventionnel lRT = new Prepro_ventilation_Conventionnel();
                // Groups are matched by position, so aZone.Groupe_Collection must hold at least as
                // many groups as the input zone, in the same order.
                for (int j = 0; j < aRT_Data_Zone.Groupe_Collection.Count; j++)
                {
                    RT_Data_Groupe lRT_Data_Groupe = aRT_Data_Zone.Groupe_Collection[j];
                    COMETH_Data_Groupe lGroupe = aZone.Groupe_Collection[j];
                    bool lHasEntreeAir = false;
                    double lDebit_f = 0;
                    double lR_f = 0;

                    //Debut Vérifier s'il y a des entrées d'air sinon on quite ExecuteGCalcul_EA immédiatement
                    if (lRT_Data_Groupe.Entree_Air_Collection != null)
                    {
                        // Inlets are split by type into fixed and self-regulating lists. An inlet
                        // of any other type is not passed to the engine.
                        RT_Data_Entree_Air_Collection lTmp_Coll = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection lTmp_CollAR = new RT_Data_Entree_Air_Collection();
                        foreach (RT2012.Entree.Ven.RT_Data_Entree_Air lEA in lRT_Data_Groupe.Entree_Air_Collection)
                        {
                            if (lEA.Type_entree_air == E_Type_entree_air.Entree_air_Fixe)
                                lTmp_Coll.Add(lEA);
                            if (lEA.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                lTmp_CollAR.Add(lEA);
                        }

                    // All fixed inlets of a group merge into one equivalent inlet. Its flow is the
                    // sum of the modules and its R_f is the module-weighted mean.
                    foreach (RT2012.Entree.Ven.RT_Data_Entree_Air lRT_Data_Entree_Air in lTmp_Coll)
                    {
                        lHasEntreeAir = true;

                        //En absolu l'entrée du moteur est en m3/h
                        if(lRT_Data_Entree_Air.Module == 0)
                        {
                            string lMsg = "Le module de l'entrée d'air ne peut pas être nul.";
                            // A zero module is rejected before it is summed, so a group with fixed
                            // inlets never reaches the division below with only zero modules.
                            throw new RT_Data_Exception(lMsg, lRT_Data_Entree_Air, "Module");
                        }

                        lDebit_f += lRT_Data_Entree_Air.Module;
                        lR_f += lRT_Data_Entree_Air.R_f * lRT_Data_Entree_Air.Module;
                    }

                    if (lHasEntreeAir == true)
                    {
                        // R_f is the module-weighted mean. For example, modules 30 and 45 with R_f
                        // 1 and 0.5 give (30 + 22.5) / 75 = 0.7.
                        lR_f /= lDebit_f;
                        // The total flow is spread over four engine inlets: windward and leeward,
                        // each at two heights. Each one takes a quarter, so the total is kept, for
                        // example 75 m3/h becomes 4 × 18.75.
                        lDebit_f *= .25;

                        // The windward and leeward sides get different wind coefficients. That is
                        // why the same inlet is repeated once per side.
                        lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_au_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs[0], lDebit_f, lR_f, lCp));
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs[1], lDebit_f, lR_f, lCp));
                        lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_sous_le_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs[0], lDebit_f, lR_f, lCp));
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs[1], lDebit_f, lR_f, lCp));
                    }


                    // The sums are reset so that self-regulating inlets are merged separately from
                    // fixed ones.
                    lHasEntreeAir = false;
                    lDebit_f = 0;
                    lR_f = 0;
                    double lDebit_fAR = 0;
                    double lDeltaP1_AR = 0;
                    double lDeltaP2_AR = 0;

                    foreach (RT_Data_Entree_Air lRT_Data_Entree_Air in lTmp_CollAR)
                    {
                        lHasEntreeAir = true;
                        lDebit_f += lRT_Data_Entree_Air.Module_1;
                        lDebit_fAR += lRT_Data_Entree_Air.Module_2; //MODIF 24/07/2014seul le Debit_f_1 (minimum) correspond à la ventilation hygiénique => R_f = R_f étendue à MAX(B,A)
                        // The pressures are overwritten on each pass, so only the last
                        // self-regulating inlet's Delta_P1_AR and Delta_P2_AR reach the engine.
                        lDeltaP1_AR = lRT_Data_Entree_Air.Delta_P1_AR;
                        lDeltaP2_AR = lRT_Data_Entree_Air.Delta_P2_AR;
                        lR_f += lRT_Data_Entree_Air.R_f * lRT_Data_Entree_Air.Module_1; //MODIF 24/07/2014 seul le Debit_f_1 (minimum) correspond à la ventilation hygiénique => R_f = R_f étendue à MAX(B,A)
                    }

                    if (lHasEntreeAir == true)
                    {
                        lR_f /= lDebit_f;
                        // Both the minimum and maximum flows are quartered, like the fixed inlets,
                        // to spread them over two facades and two heights.
                        lDebit_fAR *= .25;
                        lDebit_f *= .25;

                        lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_au_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs[0], lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs[1], lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                        lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_sous_le_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs[0], lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                        lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs[1], lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                    }
                    }
                    //Fin Vérifier s'il y a des entrées d'air sinon on quite ExecuteGCalcul_EA immédiatement
                }
            }
            else
            {
                //Tertiaire, si Hauteur_Moyenne inférieure à 3 ventilation naturelle sinon mécanique dimensionnement Conventionnel
                double lHauteurs = RT_Constantes.m_RhEA * Math.Min(aRT_Data_Zone.Hauteur_Zone, 3);
                double lCp;

                Prepro_ventilation_Conventionnel lRT = new Prepro_ventilation_Conventionnel();
                for (int j = 0; j < aRT_Data_Zone.Groupe_Collection.Count; j++)
                {
                    RT_Data_Groupe lRT_Data_Groupe = aRT_Data_Zone.Groupe_Collection[j];
                    COMETH_Data_Groupe lGroupe = aZone.Groupe_Collection[j];
                    bool lHasEntreeAir = false;
                    double lDebit_f = 0;
                    double lR_f = 0;

                    //Debut Vérifier s'il y a des entrées d'air sinon on quite ExecuteGCalcul_EA immédiatement
                    if (lRT_Data_Groupe.Entree_Air_Collection != null)
                    {
                        // As in the residential branch, fixed and self-regulating inlets are
                        // merged separately within each group.
                        RT_Data_Entree_Air_Collection lTmp_Coll = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection lTmp_CollAR = new RT_Data_Entree_Air_Collection();
                        foreach (RT2012.Entree.Ven.RT_Data_Entree_Air lEA in lRT_Data_Groupe.Entree_Air_Collection)
                        {
                            if (lEA.Type_entree_air == E_Type_entree_air.Entree_air_Fixe)
                                lTmp_Coll.Add(lEA);
                            if (lEA.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                                lTmp_CollAR.Add(lEA);
                        }

                        foreach (RT2012.Entree.Ven.RT_Data_Entree_Air lRT_Data_Entree_Air in lTmp_Coll)
                        {
                            lHasEntreeAir = true;

                            //En absolu l'entrée du moteur est en m3/h
                            if (lRT_Data_Entree_Air.Module == 0)
                            {
                                string lMsg = "Le module de l'entrée d'air ne peut pas être nul.";
                                throw new RT_Data_Exception(lMsg, lRT_Data_Entree_Air, "Module");
                            }

                            lDebit_f += lRT_Data_Entree_Air.Module;
                            lR_f += lRT_Data_Entree_Air.R_f * lRT_Data_Entree_Air.Module;
                        }

                        if (lHasEntreeAir == true)
                        {
                            lR_f /= lDebit_f;
                            // There is only one height per facade here, so the flow is halved
                            // between windward and leeward. The total is kept, for example 60 m3/h
                            // becomes 2 × 30.
                            lDebit_f *= .5;

                            lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_au_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs, lDebit_f, lR_f, lCp));
                            lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_sous_le_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(lHauteurs, lDebit_f, lR_f, lCp));
                        }


                        lHasEntreeAir = false;
                        lDebit_f = 0;
                        lR_f = 0;
                        double lDebit_fAR = 0;
                        double lDeltaP1_AR = 0;
                        double lDeltaP2_AR = 0;

                        foreach (RT_Data_Entree_Air lRT_Data_Entree_Air in lTmp_CollAR)
                        {
                            lHasEntreeAir = true;
                            lDebit_f += lRT_Data_Entree_Air.Module_1;
                            lDebit_fAR += lRT_Data_Entree_Air.Module_2;  //MODIF 24/07/2014 //seul le Debit_f_1 (minimum) correspond à la ventilation hygiénique => R_f = R_f étendue à MAX(B,A)
                            lDeltaP1_AR = lRT_Data_Entree_Air.Delta_P1_AR;
                            lDeltaP2_AR = lRT_Data_Entree_Air.Delta_P2_AR;
                            // R_f is weighted by Module_1 only, the minimum flow.
                            lR_f += lRT_Data_Entree_Air.R_f * lRT_Data_Entree_Air.Module_1;

                            //En absolu l'entrée du moteur est en m3/h
                            if (lRT_Data_Entree_Air.Module_1 == 0)
                            {
                                string lMsg = "Le module de l'entrée d'air ne peut pas être nul.";
                                throw new RT_Data_Exception(lMsg, lRT_Data_Entree_Air, "Debit_f");
                            }

                            if (lRT_Data_Entree_Air.Module_2 == 0)
                            {
                                string lMsg = "Le module de l'entrée d'air ne peut pas être nul.";
                                throw new RT_Data_Exception(lMsg, lRT_Data_Entree_Air, "Debit_f");
                            }

                        }

                        if (lHasEntreeAir == true)
                        {
                            // R_f is the Module_1-weighted mean of the inlets' R_f. Both flows are
                            // then halved between the two facades.
                            lR_f /= lDebit_f;
                            lDebit_fAR *= .5;
                            lDebit_f *= .5;

                            lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_au_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs, lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                            lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_sous_le_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            lGroupe.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(lHauteurs, lDebit_f, lDebit_fAR, lDeltaP1_AR, lDeltaP2_AR, lR_f, lCp));
                        }
                    }
                    //Fin Vérifier s'il y a des entrées d'air sinon on quite ExecuteGCalcul_EA immédiatement
                }
            }
            // The zone is changed in place. The same object is returned, with inlets added to its
            // groups.
            return aZone;
        }


        //Méthode de conversion de saisi en données d'entrées du moteur pour la perméabilité
        /// <summary>
        /// Cf. 04_RT_Data_Batiment__Methode_de_conversion_de_données_saisie_en_données_d_entrées_moteur_Data.docx (13)
        /// On a besoin de pouvoir associer un coefficient de vent à chaque valeur de perméabilité, et ce coefficient
        /// ne peut pas avoir la même valeur pour chaque perméabilité donc on répète la perméabilité pour chaque valeur de c
        /// </summary>
        /// <param name="aRT_Data_Zone">données de l'entrée en RT avec correction des pont thermique</param>
        /// <param name="aZone">données de sortie en COMETH avec correction des pont thermique</param>
        /// <param name="aTypologie">>données issu des coordonnées du city data</param>
        /// <param name="aType_Etude_Sensibilite">Tester une modification des valeur par défaut</param>
        /// <returns></returns>
        internal COMETH_Data_Zone Convert_Data_Permea(RT_Data_Zone aRT_Data_Zone
                                            , COMETH_Data_Zone aZone
                                            , Typologie_Base aTypologie
                                            , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            //Hauteur moyenne du volume habitable
            double lHauteur = aZone.Hauteur_Moyenne;
            E_Ecrantage lEcrantage = E_Ecrantage.Normal;

            // These heights are a quarter and three quarters of the zone height capped at 15 m.
            // They are used whatever the zone height or building type.
            double[] lHauteurs = new double[2] { 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15), 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15) };
            
            double lCp;
            Prepro_ventilation_Conventionnel lRT = new Prepro_ventilation_Conventionnel();
            // The value 3600 converts m3/h into m3/s for the engine.
            double lConvert_m3h = 3600;

            foreach (COMETH_Data_Groupe lGroupe in aZone.Groupe_Collection)
            {
                // Unlike the inlet conversion, groups are matched through lGroupe.Index and not by
                // position.
                RT_Data_Groupe lRT_Data_Groupe = (RT_Data_Groupe)aRT_Data_Zone.Groupe_Collection.GetElementAtIndex(lGroupe.Index);

                double lQ4PaSurf = 0;
                // Houses and collective housing always use the entered Q4PaSurf. Other uses take
                // the typology default unless a value was entered.
                if (lRT_Data_Groupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == E_Valeur_Saisie_Defaut.Valeur_Saisie
                    ||aTypologie.Usage== RT_Usage.Maison_individuelle
                    || aTypologie.Usage==RT_Usage.Residentiel_collectif)
                    lQ4PaSurf = lRT_Data_Groupe.Permeabilite.Q4PaSurf;
                else
                    lQ4PaSurf = aTypologie.Q4PaSurf_Defaut(); // initialise avec valeur defaut //19/12/2013 //31_ENE._.RT_Data_Graphes_Aeraulique__.docx        


                // Etude de sensibilité si activée

                double Q4PaSurf_Etude;
                // A sensitivity study replaces Q4PaSurf only when the study type matches the
                // zone's use. Any other combination keeps the value from above.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_MI 
                    && aRT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                    Q4PaSurf_Etude = 0.2;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_LC 
                    && aRT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                    Q4PaSurf_Etude = 0.6;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Permea_Tertiaire 
                    && aRT_Data_Zone.Usage != RT_Usage.Maison_individuelle 
                    && aRT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)                    
                    Q4PaSurf_Etude = 0.5 * lQ4PaSurf;

                else
                    Q4PaSurf_Etude = lQ4PaSurf;


                //Par convention on considère que le q4Pa / m² de surface des murs est un pour tous les bâtiments
                //mais il varie pour les toitures par rapport au coefficent constant des murs , donc Q4Pa_m2_Murs = 1
                double lCoeff_DeltaP = 2.0 / 3.0;
                // A quarter of the floor area goes to each of the four windward and leeward
                // entries, so together they carry Q4PaSurf × Af. The result is turned into a
                // coefficient by dividing by 3600 and by the reference pressure raised to the 2/3
                // exponent. For example, Q4PaSurf 0.6 and Af 100 give 0.6 × 0.25 × 100 / 3600 ≈
                // 0.00417 before the pressure division.
                double lQ4Pa_m2_Sol_Plafond = Q4PaSurf_Etude * 0.25 * lGroupe.Af / lConvert_m3h / Math.Pow(RT_Constantes.m_DeltaP_Ref2, lCoeff_DeltaP);
                // This uses At, with no quarter split, because it feeds only the single roof
                // entry.
                double lQ4Pa_m2_Mur = Q4PaSurf_Etude * lGroupe.At / lConvert_m3h / Math.Pow(RT_Constantes.m_DeltaP_Ref2, lCoeff_DeltaP);

                // The same permeability is repeated for each side and height, because each entry
                // needs its own wind coefficient.
                lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_au_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                lGroupe.Permeabilite_Collection.Add(new COMETH.Data.Entree.Ven.Data_Permeabilite.COMETH_Data_Permeabilite(lQ4Pa_m2_Sol_Plafond, lHauteurs[0], lCp, lCoeff_DeltaP));
                lGroupe.Permeabilite_Collection.Add(new COMETH.Data.Entree.Ven.Data_Permeabilite.COMETH_Data_Permeabilite(lQ4Pa_m2_Sol_Plafond, lHauteurs[1], lCp, lCoeff_DeltaP));
                lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_sous_le_vent, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                lGroupe.Permeabilite_Collection.Add(new COMETH.Data.Entree.Ven.Data_Permeabilite.COMETH_Data_Permeabilite(lQ4Pa_m2_Sol_Plafond, lHauteurs[0], lCp, lCoeff_DeltaP));
                lGroupe.Permeabilite_Collection.Add(new COMETH.Data.Entree.Ven.Data_Permeabilite.COMETH_Data_Permeabilite(lQ4Pa_m2_Sol_Plafond, lHauteurs[1], lCp, lCoeff_DeltaP));

                //Ajout d'une permeabilité des toitures si besoin 
                //par convention nous prenons les coefficients de vent pour 80° des murs 
                if (aZone.At_zone != 0)
                {
                    //Si il y a des toiture on ajoute le coefficient de vent des toitures à 80°
                    lCp = lRT.Get_Cp(lHauteur, E_Facade_vent.facade_toiture80, lEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                    lGroupe.Permeabilite_Collection.Add(new COMETH.Data.Entree.Ven.Data_Permeabilite.COMETH_Data_Permeabilite(lQ4Pa_m2_Mur, aRT_Data_Zone.Hauteur_Zone, lCp, lCoeff_DeltaP));
                }
            }
            return aZone;
        }
        //Fin MODIF 11/06/2014 Passage en absolu des ouvertures cf ATHINA-31 ---------------

        //passage par méthode pour office cf.01_RT_Dossier_methodologique.docx.docx chapitre 7.11.3.2 Puits hydrauliques*
        internal COMETH_Data_Puits_Climatique Convert_Data(RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique)
        {
            // This copies the earth-to-air exchanger input into engine data. Only gm and
            // Is_ByPassed are transformed; the other fields are copied as they are.
            COMETH_Data_Puits_Climatique lCOMETH_Data_Puits_Climatique = new COMETH_Data_Puits_Climatique();

            //Cf. 01 ene regle de calcul RT2012 page 150 et page 173 la définition des coefficients
            double[] lgm_table = new double[]{  1d, //1 Argile sèche  
                                                0.9, //2 Argile mouillée  
                                                0.98, //3 Limon  
                                                1.04, //4 Sable sec  
                                                1.05};//5 Sable mouillé   
            
            lCOMETH_Data_Puits_Climatique.Index = a_RT_Data_Puits_Climatique.Index;
            lCOMETH_Data_Puits_Climatique.d_i = a_RT_Data_Puits_Climatique.d_i;
            lCOMETH_Data_Puits_Climatique.e_p = a_RT_Data_Puits_Climatique.e_p;
            lCOMETH_Data_Puits_Climatique.L = a_RT_Data_Puits_Climatique.L;
            lCOMETH_Data_Puits_Climatique.Lamda_tube = a_RT_Data_Puits_Climatique.Lamda_tube;
            lCOMETH_Data_Puits_Climatique.n_d = a_RT_Data_Puits_Climatique.n_d;
            // The soil type's integer value indexes lgm_table. A value outside 0 to 4 throws
            // IndexOutOfRangeException.
            lCOMETH_Data_Puits_Climatique.gm = lgm_table[(int)a_RT_Data_Puits_Climatique.Type_Sol];
            lCOMETH_Data_Puits_Climatique.Z = a_RT_Data_Puits_Climatique.Z;
            // The engine receives the management type's integer value as Is_ByPassed.
            lCOMETH_Data_Puits_Climatique.Is_ByPassed = (int)a_RT_Data_Puits_Climatique.Type_gest_PC;
            lCOMETH_Data_Puits_Climatique.T_ext_bp_ete = a_RT_Data_Puits_Climatique.T_ext_bp_ete;
            lCOMETH_Data_Puits_Climatique.T_ext_bp_hiver = a_RT_Data_Puits_Climatique.T_ext_bp_hiver;
            lCOMETH_Data_Puits_Climatique.T_int_bp_ete = a_RT_Data_Puits_Climatique.T_int_bp_ete;
            lCOMETH_Data_Puits_Climatique.T_int_bp_hiver = a_RT_Data_Puits_Climatique.T_int_bp_hiver;


            return lCOMETH_Data_Puits_Climatique;
            
            
         }

    }
}
