/*
 * Converts the input description of a non-reversible gas absorption thermodynamic generator into
 * its COMETH calculation data, and checks that input along the way. The first method sets the
 * efficiency Rdt_Comp, the auxiliary power Paux0 and the losses Pertes_40deg from the data status
 * and the operating mode. The second sizes the three performance matrices from the upstream and
 * downstream temperature counts and, for certified or measured data, checks the shape of each
 * input matrix. The correction method scales matrix cells flagged in COR. The reversible builder
 * joins a heating and a cooling sub-generator. The last method rejects non-positive
 * LRcontmin/CCP_LRcontmin values.
 */
using System;
using RT2012.Entree;
using RT2012.Entree.Gen;
using COMETH.Data.Entree.Data_Generation.Generateurs;
using COMETH.Data.Entree.Gen.Data_Generateur;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Writes Rdt_Comp, Paux0 and Pertes_40deg on the COMETH object. It branches first on
        /// Statut_Autres_Donnees and then on Id_FouGen_Mod. A status that is neither certified nor
        /// justified, or a mode outside the three tested, leaves those fields as they were.
        /// EchangeurEauFumees is read from the COMETH object, so it must be set before this call.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique,
                                                                                    COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            // Certified values: the input Rdt_Comp is read as a percentage, divided by 100 and
            // then scaled. For heating, 120 gives 1.2 × 0.95 = 1.14.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                    aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0 * 0.95;
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // For cooling with the flue-gas exchanger, the efficiency is raised by 10 %
                    // and then lowered by 0.12. For example, 100 gives 1.0 × 1.1 − 0.12 = 0.98;
                    // without the exchanger, the same 100 gives 0.95.
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees)
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0 * 0.95;
                    else
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0 * 1.1 - 0.12;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // For ECS, the factor is 0.9 without the exchanger and 0.95 with it, so 100
                    // gives 0.9 or 0.95.
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees)
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0 * 0.9;
                    else
                        aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100.0 * 0.95;
                }
            }

            // Justified values ignore the input Rdt_Comp and use fixed figures, except for cooling
            // with the exchanger.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // With the exchanger, the efficiency falls as the highest downstream
                    // temperature rises. A maximum of 40 gives 1.1 − 0.003 × 45 = 0.965.
                    // Val_Temp_Aval must be non-empty here, because LINQ Max throws on an empty
                    // sequence.
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees)
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                    else
                        aData_Generateur_Thermodynamique.Rdt_Comp = 1.1 - 0.003 * (aData_Generateur_Thermodynamique.Val_Temp_Aval.Max() + 5);
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // Heating with justified values gets 0.8 whether or not the exchanger is
                    // present.
                    aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // For ECS, the exchanger adds 0.12 to the 0.8 base, giving 0.92.
                    if (!aData_Generateur_Thermodynamique.EchangeurEauFumees)
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8;
                    else
                        aData_Generateur_Thermodynamique.Rdt_Comp = 0.8 + 0.12;
                }
            }

            // Same justified condition as the block above, now for the default auxiliary power and
            // losses. Each value is a linear interpolation on Pn_Gen between two breakpoints, held
            // flat below the first and above the second. At the upper breakpoint the formula and
            // the clamp give the same value, so there is no jump.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // Cooling auxiliary power runs from 30 at 20000 to 300 at 400000. Pn_Gen =
                    // 210000 sits halfway, 190000 / 380000 = 0.5, so the result is 30 + 0.5 × 270
                    // = 165.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000.0) / (400000.0 - 20000.0) * (300.0 - 30.0);
                    else
                        aData_Generateur_Thermodynamique.Paux0 = 300.0;

                    // Cooling losses use the same breakpoints, from 900 to 5500. At Pn_Gen =
                    // 210000 the result is 900 + 0.5 × 4600 = 3200.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000.0) / (400000.0 - 20000.0) * (5500.0 - 900.0);
                    else
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500.0;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    // ECS uses the same two curves as cooling, so the same Pn_Gen gives the same
                    // intermediate values.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000.0) / (400000.0 - 20000.0) * (300.0 - 30.0);
                    else
                        aData_Generateur_Thermodynamique.Paux0 = 300.0;

                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 400000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000.0) / (400000.0 - 20000.0) * (5500.0 - 900.0);
                    else
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500.0;

                    // The 10 % increase is applied after the clamp as well as after the
                    // interpolation. The 3200 above becomes 3520, and a small unit's 900 becomes
                    // 990.
                    aData_Generateur_Thermodynamique.Pertes_40deg *= 1.1;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    // Heating auxiliary power has its own upper breakpoint, 200000 with a ceiling
                    // of 600. Pn_Gen = 110000 gives 90000 / 180000 = 0.5, so 30 + 0.5 × 570 = 315.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 20000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000.0)
                        aData_Generateur_Thermodynamique.Paux0 = 30.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 20000.0) / (200000.0 - 20000.0) * (600.0 - 30.0);
                    else
                        aData_Generateur_Thermodynamique.Paux0 = 600.0;

                    // Heating losses start interpolating at 10000 rather than 20000. Pn_Gen =
                    // 105000 gives 95000 / 190000 = 0.5, so 900 + 0.5 × 4600 = 3200.
                    if (aData_Generateur_Thermodynamique.Pn_Gen < 10000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0;
                    else if (aData_Generateur_Thermodynamique.Pn_Gen < 200000.0)
                        aData_Generateur_Thermodynamique.Pertes_40deg = 900.0 + (aData_Generateur_Thermodynamique.Pn_Gen - 10000.0) / (200000.0 - 10000.0) * (5500.0 - 900.0);
                    else
                        aData_Generateur_Thermodynamique.Pertes_40deg = 5500.0;
                }
            }
        }



        /// <summary>
        /// Sizes the COMETH performance matrices from the temperature arrays already set on the
        /// COMETH object, so those arrays must be non-null before the call. When the input holds
        /// certified or measured performances, it also checks that GUE, Pabs, COR and Paux_pc have
        /// matching dimensions. The first mismatch raises InputDataException, carrying the input
        /// object and the name of the matrix at fault.
        /// </summary>
        private void Initialize_Matrice_Data_Generateur(RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique,
                                                        COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // The array lengths are the only source of the matrix sizes. With 3 upstream and 4
            // downstream temperatures, every matrix here is 4 × 3.
            int aNbTempAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int aNbTempAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = aNbTempAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = aNbTempAval;

            // Rows follow downstream temperatures and columns upstream ones. The new arrays start
            // zero-filled and replace any matrices the object held before.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[aNbTempAval, aNbTempAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[aNbTempAval, aNbTempAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[aNbTempAval, aNbTempAmont];

            // Shapes are checked only for certified or measured data. Under any other status, the
            // input matrices are not inspected.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                if (aRT_Generateur_Thermodynamique.GUE.GetLength(0) != aNbTempAval)
                    throw new InputDataException("La matrice des performances doit avoir " + aNbTempAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Performance");

                if (aRT_Generateur_Thermodynamique.GUE.GetLength(1) != aNbTempAmont)
                    throw new InputDataException("La matrice des performances doit avoir " + aNbTempAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Performance");

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != aNbTempAval)
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + aNbTempAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Pabs");

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != aNbTempAmont)
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + aNbTempAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Pabs");

                // COR must match the same shape, because
                // Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso walks COR's bounds and
                // indexes the target matrix with them.
                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != aNbTempAval)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + aNbTempAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "COR");

                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != aNbTempAmont)
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + aNbTempAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "COR");

                if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(0) != aNbTempAval)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + aNbTempAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Paux_pc");

                if (aRT_Generateur_Thermodynamique.Paux_pc.GetLength(1) != aNbTempAmont)
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + aNbTempAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Paux_pc");
            }

        }
        /// <summary>
        /// Readonly instance values, fixed at construction and not changed by the methods shown.
        /// </summary>
        internal readonly double m_LRContMin_Elec_Default = 0.4;
        internal readonly double m_CCP_LRContMin_Elec_Default = 1.0;
        internal readonly double m_Deq_Conventionnel = 0.5;
        internal readonly double m_Taux_ChEcs_Default = 0.02;
        internal readonly double m_Taux_Fr_Default = 0.01;
        internal readonly double m_Taux_Correction = 1.1;
        internal readonly double m_LRContMin_Correction = 0.05;
        internal readonly double m_CcpLRContMin_Correction = 0.9;

        /// <summary>
        /// Multiplies in place each cell of aCop whose COR flag is 2 by aCoef_Cor, and leaves cells
        /// flagged 1 unchanged. The loops take their bounds from COR, so aCop must have at least as
        /// many rows and columns, or indexing throws.
        /// </summary>
        private void Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(double[,] aCop,
                                                                         RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aGenerateurThermo,
                                                                         double aCoef_Cor)
        {
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {
                    // For example, with COR = 2, a cell of 3.0 and a coefficient of 0.9, the cell
                    // becomes 2.7.
                    if (aGenerateurThermo.COR[i, j] == 2)
                        aCop[i, j] *= aCoef_Cor;
                    else
                    {
                        // A flag other than 1 or 2 is tolerated where the aCop cell is 0.
                        // Otherwise it raises InputDataException on COR, which may happen after
                        // earlier cells were already scaled.
                        if (aGenerateurThermo.COR[i, j] != 1 && aCop[i, j] != 0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }

        /// <summary>
        /// Builds a reversible gas absorption generator from the input's heating and cooling
        /// sub-generators. It copies the shared identifiers and priorities, and fixes the energy to
        /// gas, the nominal power to 0 and the function to heating and cooling.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_AbsoGaz_Reversible(RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aRT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aData_Generateur_Thermo_Abso_Gaz = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible();

            // Both sub-generators come from the same builder. The casts throw InvalidCastException
            // if it returns another generator type.
            aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);
            aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)Create_Generateur_Thermodynamique_Absorption_Gaz(aRT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            aData_Generateur_Thermo_Abso_Gaz.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            aData_Generateur_Thermo_Abso_Gaz.Index = aRT_Data_Generateur_Thermodynamique_Reversible.Index;
            aData_Generateur_Thermo_Abso_Gaz.Name = aRT_Data_Generateur_Thermodynamique_Reversible.Name;
            aData_Generateur_Thermo_Abso_Gaz.Idpriorite_Ch = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            aData_Generateur_Thermo_Abso_Gaz.Idpriorite_Fr = aRT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            aData_Generateur_Thermo_Abso_Gaz.Id_Groupe = aRT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            aData_Generateur_Thermo_Abso_Gaz.Id_En_Gen = RT_Types_Energies.Gaz;
            aData_Generateur_Thermo_Abso_Gaz.Pn_Gen = 0.0;
            aData_Generateur_Thermo_Abso_Gaz.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;

            // The two-entry downstream range takes the first downstream temperature of the cooling
            // part and the last one of the heating part. It relies on the heating part's
            // Nb_Temp_Aval being at least 1 and matching its array length.
            aData_Generateur_Thermo_Abso_Gaz.Val_Temp_Aval = new double[] { aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Chauffage.Val_Temp_Aval[aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            aData_Generateur_Thermo_Abso_Gaz.Nb_Temp_Aval = 2;

            // Rdim is written on the sub-generators after they are built, so they carry the
            // reversible unit's value whatever the builder set.
            aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Chauffage.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            aData_Generateur_Thermo_Abso_Gaz.Generateur_Thermo_Refroidissement.Rdim = aRT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            return aData_Generateur_Thermo_Abso_Gaz;
        }

        /// <summary>
        /// Vérification du respect des contraintes particulière pour certains paramètres de nature liée
        /// à un type de matériel 
        /// </summary>
        /// <param name="aRt_Data_Generateur"></param>
        private void Test_Param_Point_de_charge(RT2012.Extensions.IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            // Becomes false if either bound fails. The exception is raised only after both bounds
            // have been checked.
            bool aOk = true;

            // The as-cast yields null for other generator types, which sends control to the
            // electric check.
            RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible lData_Gene_Abso = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible;
            if (lData_Gene_Abso != null)
            {
                if (lData_Gene_Abso.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (lData_Gene_Abso.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
                    {
                        // The positivity rule applies only when the burner status is declared, the
                        // burner runs in continuous or on-off mode, and the other data are not
                        // justified. In any other combination, zero or negative values pass.
                        if (lData_Gene_Abso.Statut_Autres_Donnees != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                        {
                            if (lData_Gene_Abso.LRcontmin <= 0)
                                aOk = false;

                            if (lData_Gene_Abso.CCP_LRcontmin <= 0)
                                aOk = false;
                        }
                    }
                }
                // Raised once for both parameters, naming the two fields together.
                if (!aOk)
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", lData_Gene_Abso, "LRcontmin, CCP_LRcontmin");
            }
            else
            {
                // The electric variant applies the same rule, gated instead by the compressor's
                // declared status, continuous mode and Statut_Fonctionnement_Continu. Other
                // generator types pass without any check.
                RT_Data_Generateur_Thermodynamique_Elec_NonReversible lData_Gene_Elec = aRt_Data_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible;
                if (lData_Gene_Elec != null)
                {
                    if (lData_Gene_Elec.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                    {

                        if (lData_Gene_Elec.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
                        {
                            if (lData_Gene_Elec.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                            {
                                if (lData_Gene_Elec.LRcontmin <= 0)
                                    aOk = false;

                                if (lData_Gene_Elec.CCP_LRcontmin <= 0)
                                    aOk = false;
                            }
                        }
                    }
                    if (!aOk)
                        throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", lData_Gene_Elec, "LRcontmin, CCP_LRcontmin");
                }
            }
        }
    }
}
