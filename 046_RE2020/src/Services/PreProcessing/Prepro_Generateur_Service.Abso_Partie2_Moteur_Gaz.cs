/*
 * Prepares heat generator data for the calculation engine by copying input records for gas
 * absorption and gas engine heat pump generators into engine-side objects. Values that the input
 * declares as "justified" or "by default" are turned into final efficiencies, auxiliary powers,
 * losses, part-load limits and emitter temperature differences. A generator's mode (heating,
 * cooling or domestic hot water) and, for absorption units, the presence of a flue-gas water
 * exchanger choose which formula applies. Performance matrices are sized from the engine object's
 * upstream and downstream temperature arrays, and certified input matrices are checked against
 * those sizes. Non-certified COP cells can be scaled by a correction coefficient, and a reversible
 * absorption generator is built from a heating part and a cooling part.
 */
using RE2020.Entree.Gen;
using System;
using System.Linq;
using RE2020.Core;
using RE2020.Services.PreProcessing;
using System.Linq.Expressions;

namespace RE2020.Services.PreProcessing
{
    partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Sets Rdt_Comp, and in default mode also Paux0 and Pertes_40deg, on the engine object. It
        /// reads EchangeurEauFumees and Val_Temp_Aval from that target, so both must be filled
        /// before the call. When Statut_Autres_Donnees is neither justified nor default (for
        /// example certified), this method changes nothing. Paux0 and Pertes_40deg are only written
        /// in the default branch further down, so in other cases they keep whatever value they
        /// already had.
        /// </summary>
        void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique,
            COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            //Rdt_comp  et Paux0
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // Justified values arrive as percentages and are divided by 100 before a
                // mode-dependent factor is applied. For example, a declared 120 in cooling gives
                // 1.2 × 0.95 = 1.14.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100d * 0.95;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees) //CdC Généric : relevé de aData_Generateur_Thermodynamique.EchangeurEauFumees
                    {
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100d * 0.95;
                    }
                    else
                    {
                        // With a flue-gas exchanger, heating uses an affine formula instead of a
                        // plain factor. For example, a declared 100 gives 1.0 × 1.1 − 0.12 = 0.98.
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100d * 1.1 - 0.12;
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees) //CdC Généric : relevé de aData_Generateur_Thermodynamique.EchangeurEauFumees
                    {
                        // Domestic hot water without an exchanger takes a harsher factor than
                        // heating (0.90 against 0.95). For example, 100 gives 0.90.
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100d * 0.90;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100d * 0.95;
                    }
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // Default values ignore Rdt_Comp from the input and use fixed figures or a
                // temperature formula.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees)  //CdC Généric : relevé de aData_Generateur_Thermodynamique.EchangeurEauFumees
                    {
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                    }
                    else
                    {
                        // Uses the highest downstream temperature plus 5. For example, a maximum
                        // of 55 gives 1.10 − 0.003 × 60 = 0.92. Max() throws
                        // InvalidOperationException if Val_Temp_Aval is empty.
                        aData_Generateur_Thermodynamique.Rdt_Comp = 1.10 - 0.003 * (aData_Generateur_Thermodynamique.Val_Temp_Aval.Max() + 5);
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees) //CdC Généric : relevé de aData_Generateur_Thermodynamique.EchangeurEauFumees
                    {
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                    }
                    else
                    {
                        // A fixed literal that does not depend on the temperature array, unlike
                        // the heating case above.
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.9200000000000002;
                    }
                }
            }

            // This second pass only fills auxiliary power and standby losses for default data. The
            // piecewise figures depend on Pn_Gen, which must already be set on the target.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 30d; // [W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                    {
                        // Linear interpolation from 30 at 20000 to 300 at 400000. For example,
                        // Pn_Gen = 210000 gives 30 + (190000 / 380000) × 270 = 165.
                        aData_Generateur_Thermodynamique.Paux0 = 30 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000)) * 270; // [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 300d; // [W]
                    }

                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900d; // [W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                    {
                        // Same breakpoints as Paux0 but runs from 900 to 5500. For example, Pn_Gen
                        // = 210000 gives 900 + 0.5 × 4600 = 3200.
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900d + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000)) * 4600; // [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500d; // [W];
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 30d; // [W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                    {
                        // The domestic hot water auxiliary power repeats the heating interpolation
                        // exactly.
                        aData_Generateur_Thermodynamique.Paux0 = 30d + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000)) * 270;// [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 300d; // [W]
                    }

                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900; //[W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900 + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000)) * 4600;// [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500d; //[W]
                    }
                    // Raises the hot water losses by 10% after the piecewise value has been
                    // chosen. For example, 900 becomes 990 and 5500 becomes 6050.
                    aData_Generateur_Thermodynamique.Pertes_40deg *= 1.1; //Diapo 10 Atelier validation 17/07/2020
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling uses a narrower power range (up to 200000) and a higher ceiling
                    // (600) for auxiliary power.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 30d; // [W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000)
                    {
                        // For example, Pn_Gen = 110000 gives 30 + (90000 / 180000) × 570 = 315.
                        aData_Generateur_Thermodynamique.Paux0 = 30d + ((aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (200000 - 20000)) * 570;// [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Paux0 = 600d; // [W]
                    }

                    // The cooling losses start rising from 10000, not 20000, so the two curves in
                    // this branch have different lower breakpoints.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 10000)
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900d; //[W]
                    }
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000)
                    {
                        // For example, Pn_Gen = 105000 gives 900 + (95000 / 190000) × 4600 = 3200.
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900 + ((aData_Generateur_Thermodynamique.Pn_Gen - 10000) / (200000 - 10000)) * 4600;// [W]
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500d; //[W]
                    }
                }
            }
        }


        /// <summary>
        /// Initilisation dse matrices de performances
        /// </summary>
        void Initialize_Matrice_Data_Generateur(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // a counts upstream temperatures and b counts downstream temperatures. Every matrix
            // below is laid out as [downstream row, upstream column].
            int a = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int b = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
            string name = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();

            // The counts are stored so that later code can index the matrices without re-reading
            // the array lengths.
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = a;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = b;
            // Initialisation de la matrice des performances
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[b, a];

            // Initialisation de la matrice des puissances absorbées à pleine charge
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[b, a];

            // Initialisation de la matrice des puissances d'auxiliares à pleine charge
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[b, a];

            // Only certified or measured input is checked. For other statuses the three freshly
            // allocated matrices stay zero-filled and the input matrices are not inspected.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                //Controles des matrices

                //la taille des matrices pour les données certifiées
                //La matrice des COP
                if (aRT_Generateur_Thermodynamique.GUE.GetLength(0) != b)
                {
                    // A row count on GUE that differs from the number of downstream temperatures
                    // stops preprocessing with an input error that names the generator and its
                    // function.
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "), fonction" + name + ": la matrice des performances doit avoir " + (b).ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Performance");
                }
                // Columns must match the number of upstream temperatures.
                if (aRT_Generateur_Thermodynamique.GUE.GetLength(1) != a)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "), fonction" + name + ": la matrice des performances doit avoir " + (a).ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Performance");
                }
                //La matrice des Pabs
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != b)
                {
                    // Pabs must have exactly the same shape as GUE.
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + (b).ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Pabs");
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != a)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + (a).ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Pabs");
                }
                //La matrice des indicateur de certification
                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != b)
                {
                    // COR holds one certification flag per performance cell, so it needs the same
                    // b × a shape.
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (b).ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "COR");
                }
                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != a)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + (a).ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "COR");

                }
                //La matrice des puissances d'auxiliares
                if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(0) != b)
                {
                    // Paux_pc is the last matrix whose shape is checked.
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + (b).ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                }
                if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(1) != a)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + (a).ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");

                }



            }
        }

        /// <summary>
        /// Scales the COP matrix in place, cell by cell, according to the flags in
        /// aGenerateurThermo.COR. A flag of 2 multiplies the cell by aCoef_Cor, a flag of 1 leaves
        /// it unchanged, and any other flag is an error. Loop bounds come from COR, so aCop must be
        /// at least as large as COR or indexing throws.
        /// </summary>
        void Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(double[,] aCop, RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aGenerateurThermo, double aCoef_Cor)
        {
            //Correction des matrices
            for (int j = 0; j < aGenerateurThermo.COR.GetLength(0); j++) //Pour chaque température aval (première ligne)
            {
                for (int l = 0; l < aGenerateurThermo.COR.GetLength(1); l++) //Pour chaque température amont (deuxième colonne)
                {
                    // For example, a flag of 2 with a COP of 1.2 and a coefficient of 0.9 gives
                    // 1.08.
                    if (aGenerateurThermo.COR[j, l] == 2d) //Valeur non certifiée
                    {
                        aCop[j, l] = aCop[j, l] * aCoef_Cor; //Cor_SAME_moteur    // Indicateur n'intervient que pour le COP
                    }
                    else if ((aGenerateurThermo.COR[j, l] != 1d) && (aCop[j, l] != 0d))
                    {
                        // An unexpected flag is tolerated when the COP cell is 0, so unused cells
                        // may carry any flag.
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }

        /// <summary>
        /// Créatiion d'un générateur thermodynamique réversible
        /// </summary>
        RE2020.Core.COMETH_Data_Generateur Create_Generateur_Thermodynamique_AbsoGaz_Reversible(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aRT_Data_Generateur_Thermodynamique_Reversible)
        {
            // Builds both halves through the shared absorption factory and casts them to the
            // heating and cooling types. A factory result of another type makes the cast throw
            // InvalidCastException. The combined object has Pn_Gen set to 0 and gas as its energy.
            RE2020.Core.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible lData_Generateur_Thermodynamique_Reversible = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible()
            {
                Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage),
                Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement),
                Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim,
                Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index,
                Name = aRT_Data_Generateur_Thermodynamique_Reversible.Name,
                Idpriorite_Ch = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch,
                Idpriorite_Fr = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr,
                Id_Groupe = aRT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe,
                Id_En_Gen = E_Id_En_Gen.Gaz,
                Pn_Gen = 0,
                Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
            };
            // The combined downstream range has two points: the first cooling temperature and the
            // last heating temperature. This relies on the heating part's Nb_Temp_Aval matching
            // its array, because a count of zero or one above the length would make the index
            // fail.
            lData_Generateur_Thermodynamique_Reversible.Val_Temp_Aval = new double[] { lData_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lData_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[lData_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            // Kept equal to the two-element array built just above.
            lData_Generateur_Thermodynamique_Reversible.Nb_Temp_Aval = 2;
            // Both halves get the parent's Rdim, so the sizing ratio stays consistent across
            // modes.
            lData_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lData_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            return lData_Generateur_Thermodynamique_Reversible;
        }


        /// <summary>
        /// Copies a single-service gas engine heat pump into its engine object, then resolves
        /// continuous-operation limits, auxiliary power and emitter temperature difference from
        /// their status fields. The method reads Id_Fou_Gen from the target, so that field must be
        /// set beforehand. An unknown continuous-operation status or Paux0 status throws
        /// InputDataException.
        /// </summary>
        void Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;

            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

            aData_Generateur_Thermodynamique.Id_type = E_Generateur.PAC_Moteur_Gaz;

            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Gaz; // valeurs possibles : 1=electricité, 2 = gaz, fioul = 5

            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;

            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;

            // The input's Lim_Theta value is cast straight to E_Type_Lim_T, so both must use the
            // same numbering.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            // par défaut si le fonctionnement est à vitesse fixe, alors la modulation = 1 doit être pris en compte
            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint; // [W]

            aData_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs_Pivot; // [W]

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            // m_Deq_MG_Conventionnel is only a starting value for Deq.
            aData_Generateur_Thermodynamique.Deq = m_Deq_MG_Conventionnel; // Durant les appels de fonctions la valeur sera mise à jour

            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);// Test du CS à pleine puissance

            // Only variable-speed engines use a part-load minimum. A fixed-speed engine gets 1 for
            // both fields, meaning no continuous operation below full load.
            if (aRT_Generateur_Thermodynamique.Fonct_Moteur == E_Fonctionnement_Moteur.Vitesse_variable)
            {
                if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    // Default status replaces the declared values with class-level defaults, and
                    // cooling uses its own CCP default.
                    aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_MG_Default;
                    if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default_fr;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default;
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    //Paux_uint deja declare juste au dessus
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_MG_Correction;
                    // Justified values are penalised: LRcontmin is shifted by an additive
                    // correction and CCP_LRcontmin is scaled by a multiplicative one.
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_MG_Correction;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    // Certified values pass through unchanged.
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                }
                else
                {
                    // Reached for any status outside default, justified and certified.
                    throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }
            else
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }

            // Input Paux0 values are multiplied by 1000 to get watts. For example, a declared 0.5
            // becomes 500.
            if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                // A default status with a mode other than heating or cooling writes nothing, so
                // Paux0 keeps its previous value.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage)
                {
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_ChEcs_MG_Default * 1000d; // [W]
                }
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_Fr_MG_Default * 1000d; // [W]
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                // A declared value is used whatever the mode.
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1000d; // [W]
            }
            else
            { throw new InputDataException("La valeur prise par Statut_Paux0 est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Paux0"); }

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            //Dfou0
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage | aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Refroidissement)
            {
                // Dfou0 depends on the emitter's inertia class: 32 for integrated floor or
                // ceiling, 19 for radiators, 6 for low-inertia units and 2 for air systems. Any
                // other emitter type leaves Dfou0 unchanged. The enclosing test uses the
                // non-short-circuit `|`, which evaluates both comparisons but gives the same
                // result as `||`.
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte) //Plafond et plancher
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32d; // [K]
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne) //Radiateur
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19d; // [K]
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6d; // [K]
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2d; // [K]
                }
            }
        }
    
    }
}
