/*
 * Builds COMETH gas-engine thermodynamic generator data from RT input data and checks part-load
 * parameters. Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible builds a reversible
 * generator from a heating sub-generator and a cooling sub-generator, both made by the single-mode
 * builder, and derives a two-value downstream temperature axis from them.
 * InitializeMatriceCOMETHData_MG_Avec_ECS sizes the COMETH matrices from the temperature axes
 * already set on the target. For certified input only, it also checks that the input matrices have
 * the same shape. AppliqueCorrectionSiNonCertifie_MG_Avec_ECS derates the cells flagged as
 * non-certified, and Test_Param_Point_de_charge rejects non-positive LRcontmin or CCP_LRcontmin
 * for the four generator kinds it recognises.
 */
using System;
using RE2020.Extensions;
using RE2020.Entree;
using RE2020.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement;


namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Classe pour le chauffage et l'ECS
    /// </summary>
    partial class Prepro_Generateur_Service
    {
        readonly internal double m_LRContMin_Elec_Default = 0.4;
        readonly internal double m_CCP_LRContMin_Elec_Default = 1.0;

        public readonly double m_CCP_LRContMin_Elec_Default_fr = 1.3; //TD_206

        readonly internal double m_Deq_Conventionnel = 0.5;

        readonly internal double m_Taux_ChEcs_Default = 0.02;
        readonly internal double m_Taux_Fr_Default = 0.01;
        readonly internal double m_Taux_Correction = 1.1;

        readonly internal double m_LRContMin_Correction = 0.05;
        readonly internal double m_CcpLRContMin_Correction = 0.9;


        //--------------------------------------------------
        //   Résultat du pre-process
        //--------------------------------------------------

        #region Create_Generateur_Thermo

        /// <summary>
        /// Création de l'objet COMETH Génerateur thermo Moteur Gaz Avec ECS Reversible 
        /// </summary>
        COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible aT_Data_Generateur_Thermodynamique_Reversible)
        {
            // The same single-mode builder makes both sub-generators, and each result is then cast
            // to its heating or cooling type. If the builder returns another runtime type, the
            // cast throws InvalidCastException. Both parts must exist before Val_Temp_Aval is set
            // below, because that array reads from each of them.
            COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible generateurReversible = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible();
            generateurReversible.Generateur_Thermo_MG_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)(Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Avec_ECS_Chauffage));
            generateurReversible.Generateur_Thermo_MG_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)(Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Avec_ECS_Refroidissement));
            generateurReversible.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;                        
            // The reversible generator takes the heating part's downstream network id. The cooling
            // part's id is not copied to the wrapper.
            generateurReversible.Id_Fl_Aval = generateurReversible.Generateur_Thermo_MG_Chauffage.Id_Fl_Aval;            
            generateurReversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            generateurReversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            generateurReversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            generateurReversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            generateurReversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            generateurReversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            // These values are set here and not read from the input: energy stays UNDEFINED,
            // Pn_Gen is 0, Ret_Gnr is fixed and the operating mode is alternating heat/cold.
            generateurReversible.Id_En_Gen = E_Id_En_Gen.UNDEFINED;
            generateurReversible.Pn_Gen = 0;
            generateurReversible.Ret_Gnr = 0.6;
            generateurReversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.CHAUD_FROID_ALTERNATIF;
            // The combined axis is the cooling part's first downstream temperature followed by the
            // heating part's last one. For example, cooling {7, 12} and heating {35, 45, 55} with
            // Nb_Temp_Aval 3 give {7, 55}. The heating part's Nb_Temp_Aval must be at least 1 and
            // must match its array.
            generateurReversible.Val_Temp_Aval = new double[2] { generateurReversible.Generateur_Thermo_MG_Refroidissement.Val_Temp_Aval[0],
                                                                     generateurReversible.Generateur_Thermo_MG_Chauffage.Val_Temp_Aval[generateurReversible.Generateur_Thermo_MG_Chauffage.Nb_Temp_Aval-1]};
            // This count must stay in step with the two-element array built just above.
            generateurReversible.Nb_Temp_Aval = 2;

            // Rdim is written onto both sub-generators after they are built, so the reversible
            // input's value replaces whatever value the builder gave them.
            generateurReversible.Generateur_Thermo_MG_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            generateurReversible.Generateur_Thermo_MG_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            return generateurReversible;
        }

        #endregion;        

        /// <summary>
        /// The axis lengths come from the Val_Temp_Amont and Val_Temp_Aval arrays already on the
        /// COMETH object, so those arrays must be set before the call. Rows follow downstream
        /// temperatures and columns follow upstream ones. The four matrices are allocated
        /// zero-filled and are not filled in this method. If Statut_Donnee_PC is anything but
        /// CERTIFIEE, the method returns without looking at Performance, Pabs, Statut_COR or
        /// Paux_uext.
        /// </summary>
        private void InitializeMatriceCOMETHData_MG_Avec_ECS(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique,
                                                             COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            int iNb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int iNb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            // The enum's name text is used only inside the error messages below.
            string e_mode_fonc = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = iNb_Temp_Amont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = iNb_Temp_Aval;
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[iNb_Temp_Aval, iNb_Temp_Amont];            //en chauffage ou en refroidissement, % ou relatif
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[iNb_Temp_Aval, iNb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[iNb_Temp_Aval, iNb_Temp_Amont]; //en chauffage ou en refroidissement            
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Eff_ECS = new double[iNb_Temp_Aval, iNb_Temp_Amont];                      //en ECS, % ou relatif

            if (aRT_Generateur_Thermodynamique.Statut_Donnee_PC == Enums.E_Existe_Valeur_Certifiee.CERTIFIEE)
            {
                // Each input matrix must match the target shape exactly, and the first mismatch
                // throws. For example, with 3 downstream and 4 upstream temperatures, Performance
                // must be 3×4, so a 4×3 matrix fails at this first row check.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != iNb_Temp_Aval)
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + e_mode_fonc + " doit avoir " + iNb_Temp_Aval + " lignes pour cette machine."
                                                         + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != iNb_Temp_Amont)
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + e_mode_fonc + " doit avoir " + iNb_Temp_Amont + " colonnes pour cette machine."
                                                         + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != iNb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + iNb_Temp_Aval + " lignes pour cette machine."
                                                         + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != iNb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + iNb_Temp_Amont + " colonnes pour cette machine."
                                                         + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(0) != iNb_Temp_Aval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + iNb_Temp_Aval + " lignes pour cette machine."
                                               + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(1) != iNb_Temp_Amont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + iNb_Temp_Amont + " colonnes pour cette machine."
                                               + " Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");

                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(0) != iNb_Temp_Aval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + iNb_Temp_Aval + " lignes pour cette machine."
                                               + " Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(1) != iNb_Temp_Amont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + iNb_Temp_Amont + " colonnes pour cette machine."
                                               + " Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
            }
        }

        /// <summary>
        /// Works in place on aCop, one cell at a time. A Statut_COR flag of 2 multiplies the cell
        /// by 0.9, so 3.0 becomes 2.7. A flag of 1 leaves the cell unchanged. Any other flag is
        /// accepted only where the aCop cell is 0; otherwise an InputDataException is thrown, and
        /// cells scaled before that point stay scaled. The loop bounds come from Statut_COR, so
        /// aCop must be at least that large in both dimensions or indexing throws
        /// IndexOutOfRangeException.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie_MG_Avec_ECS(double[,] aCop,
                                                         RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aGenerateurThermo)
        {

            for (int i = 0; i < aGenerateurThermo.Statut_COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.Statut_COR.GetLength(1); j++)
                {
                    if (aGenerateurThermo.Statut_COR[i, j] == 2)//non certifi?
                        aCop[i, j] *= 0.9;
                    else if ((aGenerateurThermo.Statut_COR[i, j] != 1) && (aCop[i, j] != 0))
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                }
            }
        }


        //NB: cf. TD_200 p18
        private void Test_Param_Point_de_charge(IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            // One flag gathers both parameter checks, so a single exception covers either or both
            // bad values.
            bool I_est_OK = true;

            // Each block tries one concrete type with as. The first type that matches is checked
            // and the method returns, so the later blocks never run for that object. A null or
            // unrecognised argument passes through all four blocks and returns without any check.
            RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible pompe_GAZ =
                aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible;
            if (pompe_GAZ != null)
            {
                // For the absorption gas kind, the check runs only when the burner status is
                // DECLAREE, the burner is MODULABLE and the other data are not DEFAULT. For
                // example, LRcontmin 0.3 with CCP_LRcontmin 0 throws.
                if (pompe_GAZ.Statut_Bruleur == Enums.RT_Valeur_Declaree_Defaut.DECLAREE)
                {
                    if (pompe_GAZ.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.MODULABLE)
                    {
                        if (pompe_GAZ.Statut_Autres_Donnees != E_Valeur_Certifie_Justifiee_Defaut.DEFAULT)
                        {
                            if (pompe_GAZ.LRcontmin <= 0)
                                I_est_OK = false;
                            if (pompe_GAZ.CCP_LRcontmin <= 0)
                                I_est_OK = false;
                        }
                    }
                }
                if (I_est_OK == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent " +
                                                 "la limite basse de la plage de fonctionnement à charge modulable " +
                                                 "du compresseur/brûleur du générateur thermodynamique. " +
                                                 "Ils doivent être strictement positifs",
                                                  pompe_GAZ, "LRcontmin, CCP_LRcontmin");
                return;
            }

            RT_Data_Generateur_Thermodynamique_Elec_NonReversible pompe_Elec = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible;
            if (pompe_Elec != null)
            {
                // The electric kind uses the same three-level gate: declared value, continuous
                // modulating compressor, and a continuous-operation status other than DEFAULT.
                if (pompe_Elec.Valeur_Declaree_Defaut == Enums.RT_Valeur_Declaree_Defaut.DECLAREE)
                {
                    if (pompe_Elec.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.CONTINU_MODULANT)
                    {
                        if (pompe_Elec.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.DEFAULT)
                        {
                            if (pompe_Elec.LRcontmin <= 0)
                                I_est_OK = false;
                            if (pompe_Elec.CCP_LRcontmin <= 0)
                                I_est_OK = false;
                        }
                    }
                }
                if (I_est_OK == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent " +
                                                 "la limite basse de la plage de fonctionnement à charge modulable " +
                                                 "du compresseur/brûleur du générateur thermodynamique. " +
                                                 "Ils doivent être strictement positifs",
                                                  pompe_Elec, "LRcontmin, CCP_LRcontmin");
                return;
            }

            RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible pompe_mg =
             aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible;
            if (pompe_mg != null)
            {
                // The gas-engine kinds have no declared/default gate. Only a continuous modulating
                // engine whose Statut_CP is not DEFAULT is checked.
                if (pompe_mg.Fonct_Moteur == E_Fonctionnement_Moteur.CONTINU_MODULANT)
                {
                    if (pompe_mg.Statut_CP != E_Valeur_Certifie_Justifiee_Defaut.DEFAULT)
                    {
                        if (pompe_mg.LRcontmin <= 0)
                            I_est_OK = false;
                        if (pompe_mg.CCP_LRcontmin <= 0)
                            I_est_OK = false;
                    }
                }
                if (I_est_OK == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent " +
                                                 "la limite basse de la plage de fonctionnement à charge modulable " +
                                                 "du compresseur/brûleur du générateur thermodynamique. " +
                                                 "Ils doivent être strictement positifs",
                                                  pompe_mg, "LRcontmin, CCP_LRcontmin");
                return;
            }

            RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible pompe_mg_double =
                aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible;
            if (pompe_mg_double != null)
            {
                // The variant with hot water follows the same rule as the plain gas-engine block
                // above, applied to its own fields.
                if (pompe_mg_double.Fonct_Moteur == E_Fonctionnement_Moteur.CONTINU_MODULANT)
                {
                    if (pompe_mg_double.Statut_CP != E_Valeur_Certifie_Justifiee_Defaut.DEFAULT)
                    {
                        if (pompe_mg_double.LRcontmin <= 0)
                            I_est_OK = false;
                        if (pompe_mg_double.CCP_LRcontmin <= 0)
                            I_est_OK = false;
                    }
                }
                if (I_est_OK == false)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent " +
                                                 "la limite basse de la plage de fonctionnement à charge modulable " +
                                                 "du compresseur/brûleur du générateur thermodynamique. " +
                                                 "Ils doivent être strictement positifs",
                                                  pompe_mg_double, "LRcontmin, CCP_LRcontmin");
                return;
            }
        }


        readonly internal double m_LRContMin_MG_Default = 0.4;
        readonly internal double m_CCP_LRContMin_MG_Default = 1.0;
        public readonly double m_CCP_LRContMin_MG_Default_fr = 1.0;

        readonly internal double m_Deq_MG_Conventionnel = 0.5;

        readonly internal double m_Paux0_ChEcs_MG_Default = 0.12;
        readonly internal double m_Paux0_Fr_MG_Default = 0.12;


        readonly internal double m_LRContMin_MG_Correction = 0.05;
        readonly internal double m_CcpLRContMin_MG_Correction = 0.9;
    }
}
