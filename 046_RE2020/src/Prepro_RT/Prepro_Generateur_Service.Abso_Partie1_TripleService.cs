/*
 * Turns RT input descriptions of thermodynamic generators into the COMETH generator objects used
 * by the calculation. The two composite builders delegate each service (heating, domestic hot
 * water, cooling) to the single-service builders elsewhere in the class. They then cast the
 * results to the expected COMETH subtypes and derive the shared fields from those sub-generators.
 * The remaining helpers work on single-service machines: one checks that the certified
 * performance, absorbed-power and certification-indicator matrices match the machine's temperature
 * grid, and one reduces COP values marked as non-certified. The last copies an absorption gas
 * generator's parameters, then applies emitter, system-type, certification-status and burner-mode
 * rules in that order, each later step able to overwrite an earlier one.
 */
using System;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.ECS;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermique;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Mixte;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement;
using RE2020.Entree;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Méthode de préprocesssing des défintion des génrateurs et de leurs service
    /// Retourne un vecteur d'objet COMETH quel que soit le service et la techno génération
    /// </summary>
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Builds a gas absorption double-service generator (heating plus hot water) from its two
        /// RT sub-generators. The casts throw InvalidCastException if the single-service builder
        /// returns another COMETH subtype for either sub-generator.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_AbsoGaz_DoubleService(RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService aT_Data_Generateur)
        {
            var vDataGenerateur = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService();
            vDataGenerateur.Id_Parent_Production_Stockage = aT_Data_Generateur.Id_Parent_Production_Stockage;
            vDataGenerateur.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)Create_Generateur_Thermodynamique_Absorption_Gaz(aT_Data_Generateur.Generateur_Thermo_Chauffage);
            vDataGenerateur.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)Create_Generateur_Thermodynamique_Absorption_Gaz(aT_Data_Generateur.Generateur_Thermo_Ecs);
            vDataGenerateur.Id_type = E_Generateur.Pac_reversible;
            // The composite's downstream fluid is the heating side's, not the hot-water side's.
            vDataGenerateur.Id_Fl_Aval = vDataGenerateur.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            vDataGenerateur.Rdim = aT_Data_Generateur.Rdim;

            vDataGenerateur.Index = aT_Data_Generateur.Index;
            vDataGenerateur.Name = aT_Data_Generateur.Name;
            vDataGenerateur.Id_Fl_Amont = aT_Data_Generateur.Id_Fl_Amont;
            vDataGenerateur.Id_Source_Amont = aT_Data_Generateur.Id_Source_Amont;
            vDataGenerateur.Idpriorite_Ch = aT_Data_Generateur.Idpriorite_Ch;
            vDataGenerateur.Idpriorite_Ecs = aT_Data_Generateur.Idpriorite_Ecs;
            // Energy, nominal power and operating mode are fixed for this machine type, whatever
            // the RT input carries.
            vDataGenerateur.Id_En_Gen = E_Id_En_Gen.CHAUFFAGE_GAZ;
            vDataGenerateur.Pn_Gen = 0;
            vDataGenerateur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Fonctionnement_Gaz_PAC_absorption_double_service;
            // The composite keeps two downstream temperatures: the hot-water side's first one and
            // the heating side's last one, found through its Nb_Temp_Aval. Example: hot water [55,
            // 60] and heating [35, 45, 55] with Nb_Temp_Aval 3 give [55, 55]. This needs
            // Nb_Temp_Aval of at least 1 and no larger than the heating array, otherwise indexing
            // throws.
            vDataGenerateur.Val_Temp_Aval = new double[] { vDataGenerateur.Generateur_Thermo_Ecs.Val_Temp_Aval[0], vDataGenerateur.Generateur_Thermo_Chauffage.Val_Temp_Aval[vDataGenerateur.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            // Kept in step with the two-element array built just above.
            vDataGenerateur.Nb_Temp_Aval = 2;
            // Rdim is copied onto each sub-generator after it is built, so any Rdim the
            // single-service builder set is replaced by the composite's value.
            vDataGenerateur.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur.Rdim;
            vDataGenerateur.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur.Rdim;
            return vDataGenerateur;
        }

        /// <summary>
        /// Builds an electric triple-service heat pump from its heating, hot-water and cooling RT
        /// sub-generators. It follows the same pattern as the double-service builder, adding the
        /// cooling part and its priority. Each cast throws InvalidCastException if the built
        /// sub-generator is not the expected electric subtype.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Elec_TripleService(RT_Data_Generateur_Thermodynamique_Elec_TripleService aT_Data_Generateur_Thermodynamique_Elec_TripleService)
        {
            var vDataGenerateur = new COMETH_Data_Generateur_Thermodynamique_Elec_TripleService();
            vDataGenerateur.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Parent_Production_Stockage;
            vDataGenerateur.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Chauffage);
            vDataGenerateur.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_Elec_ECS)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Ecs);
            vDataGenerateur.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_TripleService.Generateur_Thermo_Refroidissement);
            vDataGenerateur.Id_type = E_Generateur.PAC_triple_service;
            // Read from the heating sub-generator, which is why that one is built first.
            vDataGenerateur.Id_Fl_Aval = vDataGenerateur.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            vDataGenerateur.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;

            vDataGenerateur.Index = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Index;
            vDataGenerateur.Name = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Name;
            vDataGenerateur.Id_Fl_Amont = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Fl_Amont;
            vDataGenerateur.Id_Source_Amont = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Id_Source_Amont;
            vDataGenerateur.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Ch;
            vDataGenerateur.Idpriorite_Ecs = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Ecs;
            // Unlike the double-service builder, this one also carries the cooling priority.
            vDataGenerateur.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Idpriorite_Fr;

            vDataGenerateur.Id_En_Gen = E_Id_En_Gen.ELECTRICITE;
            vDataGenerateur.Pn_Gen = 0;
            // Ret_Gnr is set to a fixed 0.6 for every triple-service machine. It is not read from
            // the input.
            vDataGenerateur.Ret_Gnr = 0.6;
            vDataGenerateur.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Fonctionnement_Elec_PAC_triple_service;
            // Same two-temperature rule as the double-service builder: hot water's first value,
            // then heating's last. It carries the same requirement that the heating Nb_Temp_Aval
            // match its array.
            vDataGenerateur.Val_Temp_Aval = new double[] { vDataGenerateur.Generateur_Thermo_Ecs.Val_Temp_Aval[0], vDataGenerateur.Generateur_Thermo_Chauffage.Val_Temp_Aval[vDataGenerateur.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            vDataGenerateur.Nb_Temp_Aval = 2;
            vDataGenerateur.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            vDataGenerateur.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            // The cooling sub-generator also takes the composite's Rdim, so all three services
            // share one sizing ratio.
            vDataGenerateur.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Elec_TripleService.Rdim;
            return vDataGenerateur;
        }

        /// <summary>
        /// Sizes the COMETH performance and full-load absorbed-power matrices from the temperature
        /// arrays already set on the COMETH object. Rows are downstream temperatures and columns
        /// are upstream temperatures. The matrices are only allocated here, zero-filled. When the
        /// RT data is declared certified, the method checks that the RT Performance, Pabs and COR
        /// matrices have that same shape, and throws InputDataException with the offending field
        /// name otherwise. Non-certified input is not checked here.
        /// </summary>
        private void InitializeMatriceCOMETHData(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {

            // Val_Temp_Amont and Val_Temp_Aval must be set before this call; a null array throws
            // here.
            var vNb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            var vNb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
            // The operating mode's text is only used to build the error messages below.
            string vId_Fou_en_string = (aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen).ToString();
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = vNb_Temp_Amont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = vNb_Temp_Aval;
            // Allocated as [aval, amont]. Example: 3 downstream and 5 upstream temperatures give a
            // 3 by 5 matrix of zeros.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[vNb_Temp_Aval, vNb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[vNb_Temp_Aval, vNb_Temp_Amont];
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.OUI)
            {
                // Checks are made in a fixed order (Performance, then Pabs, then COR; rows before
                // columns), so only the first mismatch is reported.
                if (!(aRT_Generateur_Thermodynamique.Performance.GetLength(0) == vNb_Temp_Aval))
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + vId_Fou_en_string + " doit avoir " + vNb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                if (!(aRT_Generateur_Thermodynamique.Performance.GetLength(1) == vNb_Temp_Amont))
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + vId_Fou_en_string + " doit avoir " + vNb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");

                if (!(aRT_Generateur_Thermodynamique.Pabs.GetLength(0) == vNb_Temp_Aval))
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + vNb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                if (!(aRT_Generateur_Thermodynamique.Pabs.GetLength(1) == vNb_Temp_Amont))
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + vNb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");

                if (!(aRT_Generateur_Thermodynamique.COR.GetLength(0) == vNb_Temp_Aval))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + vNb_Temp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                if (!(aRT_Generateur_Thermodynamique.COR.GetLength(1) == vNb_Temp_Amont))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + vNb_Temp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
            }
        }
        /// <summary>
        /// Changes the given COP matrix in place, cell by cell, according to the COR certification
        /// indicators. A value of 2 means non-certified and scales the COP by 0.9. A value of 1
        /// leaves it unchanged. Any other indicator is an error unless the COP cell is zero.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie(double[,] aCop, RT_Data_Generateur_Thermodynamique_Elec_NonReversible aGenerateurThermo)
        {
            // Modification définitive de la matrice cop
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                // Loop bounds come from COR, so aCop must be at least as large in both dimensions
                // or an IndexOutOfRangeException is raised. Cells of aCop outside COR's shape are
                // not touched.
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {
                    // Worked example: COP 3.0 with COR 2 becomes 2.7. Calling the method twice on
                    // the same matrix applies the factor twice (2.43).
                    if (aGenerateurThermo.COR[i, j] == 2)
                    {
                        //Si non certifié, on multiplie par 0,9
                        aCop[i, j] = aCop[i, j] * 0.9;
                    }
                    else if (aGenerateurThermo.COR[i, j] != 1 && aCop[i, j] != 0)
                    {
                        // Cells visited before the throwing cell have already been scaled, so the
                        // matrix may be partly modified when this exception escapes.
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }
        /// <summary>
        /// Fills a COMETH single-service gas absorption generator from its RT description. It
        /// starts with a plain field copy, then derives burner mode, flue-gas exchanger, Dfou0 and
        /// Deq from the operating mode, emitter and system type. Next it adjusts LRcontmin,
        /// CCP_LRcontmin, Paux0 and Pertes_40deg by certification status, and finally forces both
        /// load values to 1 for a multi-stage burner. The order matters because each later block
        /// overwrites fields set by earlier ones.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;
            // The type is set to Pac_reversible here, the same value the double-service builder
            // uses.
            aData_Generateur_Thermodynamique.Id_type = E_Generateur.Pac_reversible;

            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.CHAUFFAGE_GAZ;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;

            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            aData_Generateur_Thermodynamique.Type_Lim_T = aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0;
            aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg;
            // The RT value is a percentage and the COMETH value a fraction, so 85 becomes 0.85.
            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;
            // Runs before any derived value is set, so invalid part-load parameters stop the copy
            // before the later rules are applied.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);
            // With a default burner status the COMETH object records Pas_Info, which means the
            // multi-stage override at the end cannot fire, whatever the RT burner mode says.
            if (aRT_Generateur_Thermodynamique.Statut_Bruleur == RT_Valeur_Declaree_Defaut.DEFAUT)
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Pas_Info;
            else
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur;

            // The flue-gas exchanger flag is only set for heating and heating-plus-hot-water
            // modes; other modes leave it at whatever the object already held.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage_ecs)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Echangeur == RT_Valeur_Declaree_Defaut.DEFAUT)
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = false;
                else
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = aRT_Generateur_Thermodynamique.Echangeur_Eau_Ch_Fumee == RT_Oui_Non.OUI;

            }
            // For heating or cooling, Dfou0 depends on the emitter type. An emitter outside these
            // four leaves Dfou0 unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_chauffage)
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateur)
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateur_Terrasse)
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plafond_Rafraichissant)
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage_ecs || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Ecs)
            {
                // Modes with hot water use a fixed 26 regardless of emitter.
                aData_Generateur_Thermodynamique.Dfou0 = 26;

            }
            // Deq depends on the operating mode and the absorption system type. The Ecs-only mode
            // matches none of these branches, so Deq keeps its previous value there.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // In heating mode, systems A1 and DSB1 get 0.5 and every other heating system 1.3.
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.A1 || aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.DSB1)
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                else
                    aData_Generateur_Thermodynamique.Deq = 1.3;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // In cooling mode, DE gets 0.5 and any other system 1.5.
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr == E_Systeme_Thermodynamique_Absorption_Refroidissement.DE)
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                else
                    aData_Generateur_Thermodynamique.Deq = 1.5;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage_ecs)
            {
                // In combined mode, SNP gets 2.1 and any other system 2.9.
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs == E_Systeme_Thermodynamique_Absorption_Ecs.SNP)
                    aData_Generateur_Thermodynamique.Deq = 2.1;
                else
                    aData_Generateur_Thermodynamique.Deq = 2.9;
            }
            //10.19.3 Majorations des pertes (Tableau 225)
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.CERTIFIE_SANS_JUSTIFICATIF)
            {
                // Certified without supporting proof: the minimum continuous load ratio is raised
                // by 0.1 (0.5 becomes 0.6) and its coefficient lowered by 10% (1.0 becomes 0.9).
                // Both are recomputed from the RT input, so they replace the values copied above
                // rather than compounding them.
                aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + 0.1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * 0.9;

                // Auxiliary power and 40-degree losses are both raised by 10%, e.g. 100 W becomes
                // 110 W.
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1.1;
                aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg * 1.1;
            }
            //10.19.4 Valeurs par défaut (Tableau 227 : Valeurs par défaut des systèmes à absorption)
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.DEFAUT)
            {
                // With default data, the values depend on mode and on the RT burner mode as
                // declared, even when Statut_Bruleur is default and the COMETH side holds
                // Pas_Info. An Ecs-only mode matches no branch and keeps the copied input values.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // A multi-stage burner gets 1; any other burner mode gets 0.7.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.multi_allure)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    // Heating and cooling share the same defaults: 0.7 or 1 for the load ratio and
                    // 0.9 for its coefficient.
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.multi_allure)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage_ecs)
                {
                    // Combined heating and hot water uses lower defaults: 0.65 for the load ratio
                    // (1 if multi-stage) and 0.75 for the coefficient.
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.multi_allure)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.65;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.75;
                }
            }

            // Fixe les valeurs compte tenu du fonctionnement du brûleur
            if (aData_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.multi_allure)
            {
                // Final override based on the COMETH burner mode. It replaces anything set by the
                // status blocks above, including the 0.1 increase and the 0.9 factor, for example
                // LRcontmin 0.8 and CCP_LRcontmin 0.81 both become 1.
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }
        }

    }
}
