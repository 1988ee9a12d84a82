/*
 * Converts the input data of a gas-fired absorption thermodynamic generator into the
 * calculation-side COMETH objects and checks it. Copy_..._Partie2 fills Rdt_Comp, Paux0 and
 * Pertes_40deg on the COMETH object from the input status and mode. It reads EchangeurEauFumees,
 * Val_Temp_Aval and Pn_Gen from that same object, so these must be set first.
 * Initialize_Matrice_Data_Generateur sizes three matrices from the temperature arrays and rejects
 * certified input matrices of the wrong shape, and a separate method scales the performance cells
 * flagged 2 in COR. The reversible builder joins a heating part and a cooling part, and
 * Test_Param_Point_de_charge validates the part-load limits.
 */
using System;
using System.Linq;
using COMETH.Data.Entree;
using RT2012.Entree;
using RT2012.Entree.Gen;
using COMETH.Data.Entree.Gen;
using RT2012.Extensions;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Data_Generation.Generateurs;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using RT2012.Extensions.Enums;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe responsable de transcrire les données issues de l'utilisateur vers les données 
    /// compatibles avec la partie calcul
    /// </summary>

    internal partial class Prepro_Generateur
    {
        /// <summary>
        /// Valeur par defaut de LRcontmin pour une machine thermodynamique electrique.
        /// </summary>
        internal readonly double m_LRContMin_Elec_Default = 0.4;
        /// <summary>
        /// Valeur par defaut du coefficient de correction des consommations auxiliaires pour une machine thermodynamique electrique.
        /// </summary>
        internal readonly double m_CCP_LRContMin_Elec_Default = 1;
        /// <summary>
        /// Exposant conventionnel de la fraction de charge des machines
        /// </summary>
        internal readonly double m_Deq_Conventionnel = 0.5;
        /// <summary>
        /// Taux de charge maximal de l'ECS préparée en accumulation
        /// </summary>
        internal readonly double m_Taux_ChEcs_Default = 0.02;
        /// <summary>
        /// Taux de charge maximal des modes froid et chaud
        /// </summary>
        internal readonly double m_Taux_Fr_Default = 0.01;
        /// <summary>
        /// Constante de correction pour le calcul du COP_red
        /// </summary>
        internal readonly double m_Taux_Correction = 1.1;
        /// <summary>
        /// LRcontmin (en partir sur couplage) pour le calcul du COP_red 
        /// </summary>
        internal readonly double m_LRContMin_Correction = 0.05;
        /// <summary>
        /// CCP_LRcontmin pour le calcul du COP_red
        /// </summary>
        internal readonly double m_CcpLRContMin_Correction = 0.9;

        /// <summary>
        /// Sets the efficiency Rdt_Comp and, for default data, the auxiliary power Paux0 and the
        /// losses Pertes_40deg. The first block either turns a justified percentage into a fraction
        /// scaled by a mode factor or assigns a default. The second block then derives Paux0 and
        /// Pertes_40deg from Pn_Gen. A status other than justified or default, or a mode other than
        /// the three handled, leaves these fields as they were.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique,
            COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aData_Generateur_Thermodynamique)
        {

            {
                // Justified values arrive as a percentage, hence the division by 100 before the
                // mode factor.
                if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                    {
                        // Example: a declared 90 gives 0.90 × 0.95 = 0.855.
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100 * 0.95;
                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                    {
                        // EchangeurEauFumees is read from the COMETH object, not from the input,
                        // so it must already be set there.
                        if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false)
                        {
                            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100 * 0.95;
                        }
                        else
                        {
                            // With a flue-gas exchanger the heating value is rescaled and offset:
                            // a declared 90 gives 0.90 × 1.10 − 0.12 = 0.87.
                            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100 * 1.10 - 0.12;
                        }
                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false)
                        {
                            // Without the exchanger ECS is derated more than the other modes: a
                            // declared 90 gives 0.81, against 0.855 with the exchanger.
                            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100 * 0.90;
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100 * 0.95;
                        }
                    }

                }
                else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    // Default data ignore the declared Rdt_Comp entirely.
                    if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                    {
                        // With an exchanger the default falls as the highest downstream
                        // temperature rises: a maximum of 45 gives 1.10 − 0.003 × 50 = 0.95.
                        if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false)
                            aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                        else
                            aData_Generateur_Thermodynamique.Rdt_Comp = 1.10 - 0.003 * (aData_Generateur_Thermodynamique.Val_Temp_Aval.Max() + 5);
                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                    {
                        // Cooling has no exchanger variant under either status.
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        // ECS uses a fixed 55 instead of the temperature array, so with an
                        // exchanger its default is 1.10 − 0.003 × 60 = 0.92.
                        if (aData_Generateur_Thermodynamique.EchangeurEauFumees == false)
                            aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                        else
                            aData_Generateur_Thermodynamique.Rdt_Comp = 1.10 - 0.003 * (55 + 5);
                    }
                }


                // This second block runs after the first; in heating mode the Rdt_Comp assigned
                // here matches the value set above.
                if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    // Paux0 and Pertes_40deg are derived only for default data; justified data
                    // leave whatever the object already holds.
                    if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                    {
                        // Paux0 is held at 30 below 20000 and at 300 from 400000, with a linear
                        // ramp between, so the three branches join without a jump.
                        if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 30;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 20000 && aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                        {
                            // Example: Pn_Gen 210000 lies halfway along the ramp, giving 30 + 0.5
                            // × 270 = 165.
                            aData_Generateur_Thermodynamique.Paux0 = 30 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000) * (300 - 30);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 300;
                        }

                        // This applies only with an exchanger and uses Max(), as above. An empty
                        // array throws here in that case.
                        if (aData_Generateur_Thermodynamique.EchangeurEauFumees == true)
                            aData_Generateur_Thermodynamique.Rdt_Comp = 1.10 - 0.003 * (aData_Generateur_Thermodynamique.Val_Temp_Aval.Max() + 5);

                        // Pertes_40deg follows the same 20000 to 400000 ramp, from 900 up to 5500.
                        if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 20000 && aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                        {
                            // Example: Pn_Gen 210000 gives 900 + 0.5 × 4600 = 3200.
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000) * (5500 - 900);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 5500;
                        }

                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        // ECS reuses the heating ramps for Paux0 and the losses but, unlike
                        // heating, does not touch Rdt_Comp in this block.
                        if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 30;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 20000 && aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 30 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000) * (300 - 30);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 300;
                        }

                        if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 20000 && aData_Generateur_Thermodynamique.Pn_Gen < 400000)
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (400000 - 20000) * (5500 - 900);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 5500;
                        }

                        // The ECS losses are raised by 10 % after interpolation, so the range
                        // becomes 990 to 6050 and Pn_Gen 210000 gives 3520.
                        aData_Generateur_Thermodynamique.Pertes_40deg *= 1.1;

                    }
                    else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                    {
                        // Cooling uses a narrower range and a higher auxiliary ceiling: Paux0 runs
                        // from 30 to 600 between 20000 and 200000.
                        if (aData_Generateur_Thermodynamique.Pn_Gen < 20000)
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 30;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 20000 && aData_Generateur_Thermodynamique.Pn_Gen < 200000)
                        {
                            // Example: Pn_Gen 110000 gives 30 + (90000 / 180000) × 570 = 315.
                            aData_Generateur_Thermodynamique.Paux0 = 30 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000) / (200000 - 20000) * (600 - 30);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Paux0 = 600;
                        }

                        // The loss ramp starts earlier, at 10000, so the two cooling ramps have
                        // different lower bounds.
                        if (aData_Generateur_Thermodynamique.Pn_Gen < 10000)
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900;
                        }
                        else if (aData_Generateur_Thermodynamique.Pn_Gen >= 10000 && aData_Generateur_Thermodynamique.Pn_Gen < 200000)
                        {
                            // Example: Pn_Gen 105000 gives 900 + (95000 / 190000) × 4600 = 3200.
                            aData_Generateur_Thermodynamique.Pertes_40deg = 900 + (aData_Generateur_Thermodynamique.Pn_Gen - 10000) / (200000 - 10000) * (5500 - 900);
                        }
                        else
                        {
                            aData_Generateur_Thermodynamique.Pertes_40deg = 5500;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Sizes the COMETH performance, absorbed-power and auxiliary-power matrices with one row
        /// per downstream temperature and one column per upstream temperature, and records both
        /// counts. Val_Temp_Amont and Val_Temp_Aval must already be set on the COMETH object. Only
        /// certified or measured input is checked. Each of GUE, Pabs, COR and Paux_pc must then
        /// match these dimensions, or an RT_Data_Exception names the field at fault. The input
        /// matrices are not copied here.
        /// </summary>
        private void Initialize_Matrice_Data_Generateur(RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // The counts come from the COMETH temperature arrays, not from the input matrices, so
            // they fix the shape that the input must match.
            int lNb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int lNb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = lNb_Temp_Amont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = lNb_Temp_Aval;
            // The new matrices start with every cell at 0. An empty temperature array gives a
            // matrix with zero rows or zero columns.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[lNb_Temp_Aval, lNb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNb_Temp_Aval, lNb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[lNb_Temp_Aval, lNb_Temp_Amont];
            {
                // For any other status the input matrices are not inspected, so their shape is not
                // constrained here.
                if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                {

                    // Rows are checked before columns, one matrix after another, so the first
                    // mismatch found decides which field the exception reports.
                    if (aRT_Generateur_Thermodynamique.GUE.GetLength(0) != lNb_Temp_Aval)
                    {
                        throw new RT_Data_Exception("La matrice des performances doit avoir " + lNb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Performance");
                    }

                    if (aRT_Generateur_Thermodynamique.GUE.GetLength(1) != lNb_Temp_Amont)
                    {
                        throw new RT_Data_Exception("La matrice des performances doit avoir " + lNb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Performance");
                    }

                    if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != lNb_Temp_Aval)
                    {
                        throw new RT_Data_Exception("La matrice des puissances absorbées doit avoir " + lNb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Pabs");
                    }

                    if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != lNb_Temp_Amont)
                    {
                        throw new RT_Data_Exception("La matrice des puissances absorbées performances doit avoir " + lNb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Pabs");
                    }

                    if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != lNb_Temp_Aval)
                    {
                        throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + lNb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "COR");
                    }

                    if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != lNb_Temp_Amont)
                    {
                        throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + lNb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "COR");
                    }

                    if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(0) != lNb_Temp_Aval)
                    {
                        throw new RT_Data_Exception("La matrice des puissances d'auxiliares doit avoir " + lNb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                    }

                    if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(1) != lNb_Temp_Amont)
                    {
                        throw new RT_Data_Exception("La matrice des puissances d'auxiliares doit avoir " + lNb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                    }
                }
            }
        }
        /// <summary>
        /// Scales in place each cell of aCop whose COR flag is 2 by aCoef_Cor and keeps cells
        /// flagged 1. The loops follow the dimensions of COR, so aCop must be at least as large.
        /// Example: a cell of 3.0 flagged 2 with a coefficient of 0.9 becomes 2.7.
        /// </summary>
        private void Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(double[,] aCop, RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aGenerateurThermo, double aCoef_Cor)
        {
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {
                    if (aGenerateurThermo.COR[i, j] == 2)
                    {
                        aCop[i, j] = aCop[i, j] * aCoef_Cor;
                    }
                    else if ((aGenerateurThermo.COR[i, j] != 1) && (aCop[i, j] != 0))
                    {
                        // Any other flag is rejected, but only where the performance cell is
                        // non-zero, so zero cells may carry any flag.
                        throw new RT_Data_Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }

        /// <summary>
        /// Builds a reversible generator from two absorption sub-generators, one for heating and
        /// one for cooling, each created from its own input part. The casts expect
        /// Create_Generateur_Thermodynamique_Absorption_Gaz to return the matching heating or
        /// cooling type; any other type makes the cast throw.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Gaz_Reversible(RT_Data_Generateur_Thermodynamique_Gaz_Reversible aRT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible lCOMETH_Data_Generateur_Thermodynamique_Reversible = new COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible();

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage =
                (COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage)this.Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement =
               (COMETH_Data_Generateur_Thermodynamique_Gaz_Froid)this.Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Name = aRT_Data_Generateur_Thermodynamique_Reversible.Name;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Groupe = aRT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;

            // The wrapper itself carries no energy type or nominal power; these stay on the
            // sub-generators.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_En_Gen = default(RT_Types_Energies);
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Pn_Gen = 0;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Thermodynamique;

            // The two-entry downstream range spans the first cooling temperature and the last
            // heating temperature. It is read through the heating part's Nb_Temp_Aval, which must
            // therefore already match the length of its array.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Val_Temp_Aval = new double[] { lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Nb_Temp_Aval = 2;

            // Shared settings are pushed down to both parts after creation, so they override
            // anything the sub-generator builder set. The heating part gets only the heating
            // priority and the cooling part only the cooling priority.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Idpriorite_Ch = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Idpriorite_Fr = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index;

            return lCOMETH_Data_Generateur_Thermodynamique_Reversible;
        }


        /// <summary>
        /// Checks that LRcontmin and CCP_LRcontmin are strictly positive for a gas or electric
        /// non-reversible thermodynamic generator that runs in continuous mode with declared,
        /// non-default data. It throws RT_Data_Exception otherwise. Any other generator type, or
        /// any other combination of status and mode, passes without checks.
        /// </summary>
        private static void Test_Param_Point_de_charge(IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            bool loK = true;

            // The as cast yields null for a non-matching type, which then skips this block.
            RT_Data_Generateur_Thermodynamique_Gaz_NonReversible lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_NonReversible;
            if (lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible != null)
                if (lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Valeur_Declaree &&
                    lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret &&
                    lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible.Statut_Autres_Donnees != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    // Both limits are tested before throwing, so one message covers either or both
                    // being zero or negative.
                    if (lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible.LRcontmin <= 0)
                    {
                        loK = false;
                    }

                    if (lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible.CCP_LRcontmin <= 0)
                    {
                        loK = false;
                    }
                }
            // Throwing here, before the electric block, ties the message to the gas object, so loK
            // can only reach the electric check still true.
            if (!loK)
            {
                throw new RT_Data_Exception("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", lRt_Data_Generateur_Thermodynamique_Gaz_NonReversible, "LRcontmin, CCP_LRcontmin");
            }

            // The electric check mirrors the gas one but reads the compressor mode and
            // Statut_Fonctionnement_Continu instead of the burner fields.
            RT_Data_Generateur_Thermodynamique_Elec_NonReversible lRt_Data_Generateur_Thermodynamique_Elec_NonReversible = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible;
            if (lRt_Data_Generateur_Thermodynamique_Elec_NonReversible != null)
                if (lRt_Data_Generateur_Thermodynamique_Elec_NonReversible.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree &&
                    lRt_Data_Generateur_Thermodynamique_Elec_NonReversible.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur &&
                    lRt_Data_Generateur_Thermodynamique_Elec_NonReversible.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    if (lRt_Data_Generateur_Thermodynamique_Elec_NonReversible.LRcontmin <= 0)
                    {
                        loK = false;
                    }

                    if (lRt_Data_Generateur_Thermodynamique_Elec_NonReversible.CCP_LRcontmin <= 0)
                    {
                        loK = false;
                    }
                }
            // loK can be false here only from the electric block, so the exception names the
            // electric object.
            if (!loK)
            {
                throw new RT_Data_Exception("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", lRt_Data_Generateur_Thermodynamique_Elec_NonReversible, "LRcontmin, CCP_LRcontmin");
            }
        }
    }
}
