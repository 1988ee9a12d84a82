/*
 * Converts one RT gas absorption thermodynamic generator record into a COMETH generator object,
 * choosing a heating (Chauffage), ECS or cooling (Refroidissement) variant from Id_FouGen_Mod and
 * throwing RT_Data_Exception for any other mode. Each variant is filled in the same order:
 * Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1, then the service-specific fields
 * and tables, then Partie2, and then it is returned. For heating and ECS, the temperature grids
 * and the three performance and power tables come from the shared Outils_Prepro_Generateur
 * instance through ref arguments and are cloned onto the item. For cooling, the tables are built
 * here on fixed temperature grids, from either full certified matrices or a single pivot value at
 * [1,3]. Cells that are still zero are then filled from their neighbours with fixed coefficients,
 * and the power tables are multiplied by 1000.
 */
namespace RT2012.Prepro_RT
{
    using COMETH;
    using COMETH.Data.Entree;
    using COMETH.Data.Entree.Gen;
    using COMETH.Data.Entree.Gen.Data_Generateur;
    using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
    using RT2012.Entree;
    using RT2012.Entree.Gen;
    using RT2012.Extensions;
    using RT2012.Extensions.Enums;
    using System;

    internal partial class Prepro_Generateur
    {
        /// <summary>
        /// Returns a COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage, _Ecs or _Froid depending
        /// on Id_FouGen_Mod, and throws RT_Data_Exception when the mode is none of these three. In
        /// every matrix built here, the first index runs over Val_Temp_Aval and the second over
        /// Val_Temp_Amont, as the cooling loops show by bounding i with Nb_Temp_Aval and j with
        /// Nb_Temp_Amont. Zero pivot inputs in the cooling branch are rejected with
        /// RT_Data_Exception before any table is derived from them.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Absorption_Gaz(RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique)
        {
            // These five locals are outputs only: each heating and ECS case passes them by ref to
            // an Outils_Prepro_Generateur method and reads them back right after the call. If a
            // call left one of them null, the Clone call that follows would throw
            // NullReferenceException.
            double[] val_Temp_Amont = null;
            double[] val_Temp_Aval = null;
            double[,] matrice_Performances = null;
            double[,] matrice_Puissance_Absorbee_Pleine_Charge = null;
            double[,] matrice_Puissance_Auxi_Pleine_Charge = null;
            // Default value passed as the aS_inf argument to the matrix builders; four of the five
            // heating systems use 1.51, GAHP_eau_eau overrides it to 1.65, and every ECS system
            // uses 1.13.
            double aS_inf = 1.51;
            // Heating branch: the item is created and given its common fields by Partie1 before
            // the switch, and its tail fields are given by Partie2 after it.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage item = new COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage();
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, item);
                // Each case sets the same four scalar fields and then differs in which builder
                // method it calls, which aval and amont temperature settings it passes (cast to
                // int), and which matrix cell it treats as the nominal pivot.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch)
                {
                    // Air-to-water classic heating: the builder receives
                    // Theta_Aval_Air_Eau_classique and Theta_Amont_Air_Eau, and the pivot is the
                    // cell at aval index 2, amont index 3.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Passes the declared pivot values (Val_Pabs, Val_GUE, Val_Paux_pc), their
                        // status flags, the full input matrices (Pabs, GUE, Paux_pc) and COR. The
                        // builder fills the five ref outputs from these inputs.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_classique, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        // Clone gives the item its own arrays rather than the references returned
                        // through the ref locals. For double arrays a shallow copy already copies
                        // every value.
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        // The counts are derived from the grid lengths rather than set as
                        // constants, so they stay in step with whatever grid size the builder
                        // returned.
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // The nominal absorbed power is read directly from the pivot cell, with no
                        // 1000 factor applied here, unlike the cooling branch.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        // Nominal output is absorbed power times performance at the same pivot
                        // cell; for example, an absorbed power of 20 at [2,3] and a performance of
                        // 1.5 at [2,3] give Pn_Gen = 30.
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * item.Matrice_Performances[2, 3];
                        break;

                    // High-temperature air-to-water heating: identical to the classic case except
                    // for the builder method and the aval setting
                    // Theta_Aval_Air_Eau_haute_temperature; the pivot stays at [2,3].
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Uses the same argument order as the classic call, with only the builder
                        // and the aval temperature argument changed.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_haute_temperature, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * item.Matrice_Performances[2, 3];
                        break;

                    // Glycol-water-to-water classic heating: the amont setting becomes
                    // Theta_Amont_Eau_Glycolee_Eau, and the pivot moves to amont index 0 while
                    // staying at aval index 2.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_classique, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // Pivot column 0 here, against column 3 for the air cases, so Pabs_Nom and
                        // Pn_Gen come from the first amont temperature of the grid the builder
                        // returns.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * item.Matrice_Performances[2, 0];
                        break;

                    // High-temperature glycol-water-to-water heating: same pivot [2,0] and amont
                    // setting as the classic glycol case, with its own builder and aval setting.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_haute_temperature, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * item.Matrice_Performances[2, 0];
                        break;

                    // Water-to-water heating is the only heating case that changes aS_inf. It also
                    // uses the Eau_Eau aval and amont settings and the pivot [2,1].
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                        // Set before the builder call below, because aS_inf is passed by value; a
                        // later change would not reach the builder.
                        aS_inf = 1.65;
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // Pivot at aval index 2, amont index 1; for example, 25 × 1.4 at that cell
                        // gives Pn_Gen = 35.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * item.Matrice_Performances[2, 1];
                        break;
                }
                // Runs once after whichever case ran, so fields set by Partie2 are applied on top
                // of the case-specific ones.
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, item);
                return item;
            }
            // ECS branch: same construction pattern as heating, but it switches on
            // Sys_Thermo_Abso_Ecs, always passes Theta_Aval_ECS as the aval setting, and reads its
            // pivot from aval index 4.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs item = new COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs();
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, item);
                // A single aS_inf value serves all three ECS systems, so it is set once before the
                // switch rather than per case.
                aS_inf = 1.13;
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs)
                {
                    // High-temperature air-to-water ECS: amont setting Theta_Amont_Air_Eau, pivot
                    // [4,3].
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // Row 4 rather than row 2 as in heating, with the same amont column 3 as
                        // the air heating cases.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * item.Matrice_Performances[4, 3];
                        break;

                    // High-temperature glycol-water-to-water ECS: amont setting
                    // Theta_Amont_Eau_Glycolee_Eau, pivot [4,0].
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // Same column 0 pivot as the glycol heating cases, but on aval row 4.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * item.Matrice_Performances[4, 0];
                        break;

                    // Water-to-water ECS: amont setting Theta_Amont_Eau_Eau, pivot [4,1].
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        item.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, aS_inf, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR, ref val_Temp_Amont, ref val_Temp_Aval, ref matrice_Performances, ref matrice_Puissance_Absorbee_Pleine_Charge, ref matrice_Puissance_Auxi_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);
                        item.Val_Temp_Amont = (double[]) val_Temp_Amont.Clone();
                        item.Val_Temp_Aval = (double[]) val_Temp_Aval.Clone();
                        item.Matrice_Performances = (double[,]) matrice_Performances.Clone();
                        item.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        item.Matrice_Puissance_Auxi_Pleine_Charge = (double[,]) matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        item.Nb_Temp_Amont = item.Val_Temp_Amont.Length;
                        item.Nb_Temp_Aval = item.Val_Temp_Aval.Length;
                        // For example, 18 × 1.3 at [4,1] gives Pn_Gen = 23.4, with no 1000 factor
                        // applied in this branch.
                        item.Pabs_Nom = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                        item.Pn_Gen = item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * item.Matrice_Performances[4, 1];
                        break;
                }
                // Runs once for every ECS case, after the tables are in place, as in the heating
                // branch.
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, item);
                return item;
            }
            // Cooling branch: no external builder is used here. The fixed grids, the pivot and the
            // coefficient chains below construct all three tables in this method.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Cap and base for the non-certified pivot performance; it is assigned only in the
                // non-certified path (0.7 or 1.0) and otherwise stays 0.0, where it is not used.
                double coef_Cycle = 0.0;
                // Amont-direction ratios for the air-to-water table fill, the same for both
                // cooling systems. Columns 2, 1 and 0 are each derived from their right-hand
                // neighbour, and column 4 from column 3.
                double coef_Perf_Amont0 = 1.15;
                double coef_Perf_Amont1 = 1.15;
                double coef_Perf_Amont2 = 1.2;
                double coef_Perf_Amont4 = 0.8;
                // Absorbed-power ratios along the amont axis: 1.03 per step toward column 0, and
                // 0.97 for column 4.
                double coef_Pabs_Amont0 = 1.03;
                double coef_Pabs_Amont1 = 1.03;
                double coef_Pabs_Amont2 = 1.03;
                double coef_Pabs_Amont4 = 0.97;
                // Auxiliary-power ratios along the amont axis: 0.9 per step toward column 0, and
                // 1.0 (unchanged) for column 4.
                double coef_Paux_Amont0 = 0.9;
                double coef_Paux_Amont1 = 0.9;
                double coef_Paux_Amont2 = 0.9;
                double coef_Paux_Amont4 = 1.0;
                // Aval-direction ratios start at 0.0 and receive real values only in the first
                // switch below. A system matching neither case would fill missing cells with 0.0
                // multiples.
                double coef_Perf_Aval0 = 0.0;
                double coef_Perf_Aval2 = 0.0;
                double coef_Perf_Aval3 = 0.0;
                double coef_Perf_Aval4 = 0.0;
                double coef_Pabs_Aval0 = 0.0;
                double coef_Pabs_Aval2 = 0.0;
                double coef_Pabs_Aval3 = 0.0;
                double coef_Pabs_Aval4 = 0.0;
                double coef_Paux_Aval0 = 0.0;
                double coef_Paux_Aval2 = 0.0;
                double coef_Paux_Aval3 = 0.0;
                double coef_Paux_Aval4 = 0.0;
                // Amont ratios used only by the water-to-water fill; the first switch sets them
                // only for Refroidisseurs_eau_eau, so they keep 0.0 otherwise.
                double coef_Perf_Amont0_Eau = 0.0;
                double coef_Perf_Amont1_Eau = 0.0;
                double coef_Perf_Amont2_Eau = 0.0;
                double coef_Perf_Amont4_Eau = 0.0;
                double coef_Pabs_Amont0_Eau = 0.0;
                double coef_Pabs_Amont1_Eau = 0.0;
                double coef_Pabs_Amont2_Eau = 0.0;
                double coef_Pabs_Amont4_Eau = 0.0;
                double coef_Paux_Amont0_Eau = 0.0;
                double coef_Paux_Amont1_Eau = 0.0;
                double coef_Paux_Amont2_Eau = 0.0;
                double coef_Paux_Amont4_Eau = 0.0;
                E_Systeme_Thermodynamique_Absorption_Refroidissement sys_Thermo_Abso_Fr = aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr;
                // First pass over the cooling system: it only assigns coefficients, and the second
                // switch on the same value below uses them. The two switches must agree on the
                // case names.
                switch (sys_Thermo_Abso_Fr)
                {
                    // Air-to-water chiller: performance falls to 0.9 of the pivot at aval row 0
                    // and rises to 1.1 for rows 2 to 4. The power ratios stay at 1.0 down column
                    // 3.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                        coef_Perf_Aval0 = 0.9;
                        coef_Perf_Aval2 = 1.1;
                        coef_Perf_Aval3 = 1.1;
                        coef_Perf_Aval4 = 1.1;
                        coef_Pabs_Aval0 = 1.0;
                        coef_Pabs_Aval2 = 1.0;
                        coef_Pabs_Aval3 = 1.0;
                        coef_Pabs_Aval4 = 1.0;
                        coef_Paux_Aval0 = 1.0;
                        coef_Paux_Aval2 = 1.0;
                        coef_Paux_Aval3 = 1.0;
                        coef_Paux_Aval4 = 1.0;
                        break;
                    // Water-to-water chiller: sets its own amont ratios (performance 1.1, 1.15,
                    // 1.1 and 0.9, power 1.0) and a rising aval chain for performance: 0.95, 1.05,
                    // 1.1 and 1.05.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                        coef_Perf_Amont0_Eau = 1.1;
                        coef_Perf_Amont1_Eau = 1.15;
                        coef_Perf_Amont2_Eau = 1.1;
                        coef_Perf_Amont4_Eau = 0.9;
                        coef_Pabs_Amont0_Eau = 1.0;
                        coef_Pabs_Amont1_Eau = 1.0;
                        coef_Pabs_Amont2_Eau = 1.0;
                        coef_Pabs_Amont4_Eau = 1.0;
                        coef_Paux_Amont0_Eau = 1.0;
                        coef_Paux_Amont1_Eau = 1.0;
                        coef_Paux_Amont2_Eau = 1.0;
                        coef_Paux_Amont4_Eau = 1.0;
                        coef_Perf_Aval0 = 0.95;
                        coef_Perf_Aval2 = 1.05;
                        coef_Perf_Aval3 = 1.1;
                        coef_Perf_Aval4 = 1.05;
                        coef_Pabs_Aval0 = 1.0;
                        coef_Pabs_Aval2 = 1.0;
                        coef_Pabs_Aval3 = 1.0;
                        coef_Pabs_Aval4 = 1.0;
                        coef_Paux_Aval0 = 1.0;
                        coef_Paux_Aval2 = 1.0;
                        coef_Paux_Aval3 = 1.0;
                        coef_Paux_Aval4 = 1.0;
                        break;
                }
                // Created after the coefficients are chosen, then given its common fields by
                // Partie1 before the system-specific tables.
                COMETH_Data_Generateur_Thermodynamique_Gaz_Froid item = new COMETH_Data_Generateur_Thermodynamique_Gaz_Froid();
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, item);
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr)
                {
                    // Air-to-water cooling: the amont grid is 5 to 45 in steps of 10, the aval
                    // grid is 4 to 26 in steps of 5.5, and the pivot sits at [1,3], which is aval
                    // 9.5 and amont 35.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
                        item.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                        // The copy and fill code that follows indexes Matrice_Performances,
                        // Matrice_Puissance_Absorbee_Pleine_Charge and
                        // Matrice_Puissance_Auxi_Pleine_Charge up to [4,4] and loops to
                        // Nb_Temp_Aval and Nb_Temp_Amont. Those must therefore be in place once
                        // this call returns, because this branch does not assign them itself.
                        this.Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, item);
                        item.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        item.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        // Certified or measured data: the full input matrices are copied, and only
                        // the cells left at zero are completed by the fill steps after this block.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                        {
                            // The three pivot cells [1,3] must be non-zero, because every fill
                            // chain below starts from them and zero is also the "missing" marker.
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Taken from the raw input and multiplied by 1000 here, because the
                            // copied matrix is only scaled by 1000 later, after the fill.
                            item.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000.0;
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // The copy loops are bounded by the item's matrix dimensions, not by
                            // those of the input, so the input matrices must be at least as large.
                            for (int m = 0; m < item.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); m++)
                            {
                                for (int n = 0; n < item.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); n++)
                                {
                                    item.Matrice_Puissance_Absorbee_Pleine_Charge[m, n] = aRT_Generateur_Thermodynamique.Pabs[m, n];
                                }
                            }
                            for (int i = 0; i < item.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < item.Matrice_Performances.GetLength(1); j++)
                                {
                                    item.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }
                            for (int i = 0; i < item.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < item.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    item.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }
                            // Applies to the copied tables with factor 0.9 on performance and 1.1
                            // on auxiliary power. The absorbed-power table is not passed.
                            this.Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(item.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            this.Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(item.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                        {
                            // The single-effect or GAX cycle caps the pivot performance at 0.7;
                            // any other cycle allows 1.0.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            {
                                coef_Cycle = 0.7;
                            }
                            else
                            {
                                coef_Cycle = 1.0;
                            }
                            // Only the single declared value is used in this path; the pivot cell
                            // is the sole seeded entry and all other cells come from the fill
                            // steps.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Pabs_Nom is scaled to 1000 × Val_Pabs at once, while the matrix cell
                            // keeps the raw Val_Pabs until the scaling loop below multiplies it.
                            item.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000.0;
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0.0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Declared performance is derated to 80% and capped by coef_Cycle;
                                // for example, Val_GUE 1.0 on a single-effect machine gives
                                // min(0.8, 0.7) = 0.7.
                                item.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, coef_Cycle);
                            }
                            else
                            {
                                // Without a declared value the pivot is 80% of the cap; for
                                // example, 0.8 × 0.7 = 0.56 for single-effect or GAX, and 0.8 for
                                // other cycles.
                                item.Matrice_Performances[1, 3] = 0.8 * coef_Cycle;
                            }
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0.0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // The declared auxiliary power is raised by 20% with a floor of
                                // 4.16% of Val_Pabs; for example, Val_Paux_pc 0.5 and Val_Pabs 20
                                // give max(0.6, 0.832) = 0.832.
                                item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                            {
                                // Default auxiliary power is 5% of Val_Pabs with a floor of 0.4;
                                // for example, Val_Pabs 20 gives max(0.4, 1.0) = 1.0, and Val_Pabs
                                // 5 gives 0.4.
                                item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }
                        // Computed before the power matrix is scaled, so the explicit × 1000
                        // matches Pabs_Nom; for example, 20 × 0.56 × 1000 = 11200. If
                        // Statut_Donnee matched neither status, the cells read here are whatever
                        // the initialisation left.
                        item.Pn_Gen = (item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * item.Matrice_Performances[1, 3]) * 1000.0;
                        // Zero means "missing" from here on: each fill only writes a cell still at
                        // 0.0, so certified non-zero values are kept. Column 3 is completed first
                        // because every other column is derived from it.
                        if (item.Matrice_Performances[0, 3] == 0.0)
                        {
                            item.Matrice_Performances[0, 3] = item.Matrice_Performances[1, 3] * coef_Perf_Aval0;
                        }
                        if (item.Matrice_Performances[2, 3] == 0.0)
                        {
                            // For example, a pivot of 0.56 gives [0,3] = 0.504 and [2,3] = 0.616.
                            item.Matrice_Performances[2, 3] = item.Matrice_Performances[1, 3] * coef_Perf_Aval2;
                        }
                        if (item.Matrice_Performances[3, 3] == 0.0)
                        {
                            // In this air-to-water fill, rows 3 and 4 copy [2,3] unchanged rather
                            // than applying coef_Perf_Aval3 and coef_Perf_Aval4.
                            item.Matrice_Performances[3, 3] = item.Matrice_Performances[2, 3];
                        }
                        if (item.Matrice_Performances[4, 3] == 0.0)
                        {
                            item.Matrice_Performances[4, 3] = item.Matrice_Performances[2, 3];
                        }
                        // Rows 2 up to Nb_Temp_Aval - 1 take the [2,3] value in columns 0 to 2, so
                        // the lower amont temperatures keep the same performance on those rows.
                        for (int i = 2; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Performances[i, 2] == 0.0)
                            {
                                item.Matrice_Performances[i, 2] = item.Matrice_Performances[2, 3];
                            }
                            if (item.Matrice_Performances[i, 1] == 0.0)
                            {
                                item.Matrice_Performances[i, 1] = item.Matrice_Performances[2, 3];
                            }
                            if (item.Matrice_Performances[i, 0] == 0.0)
                            {
                                item.Matrice_Performances[i, 0] = item.Matrice_Performances[2, 3];
                            }
                        }
                        // Rows 0 and 1 rise step by step toward low amont, each column from its
                        // right-hand neighbour, so column 2 must be filled before 1 and 1 before
                        // 0. For example, from [1,3] = 0.56: 0.672, 0.7728, 0.88872.
                        for (int i = 0; i < 2; i++)
                        {
                            if (item.Matrice_Performances[i, 2] == 0.0)
                            {
                                item.Matrice_Performances[i, 2] = item.Matrice_Performances[i, 3] * coef_Perf_Amont2;
                            }
                            if (item.Matrice_Performances[i, 1] == 0.0)
                            {
                                item.Matrice_Performances[i, 1] = item.Matrice_Performances[i, 2] * coef_Perf_Amont1;
                            }
                            if (item.Matrice_Performances[i, 0] == 0.0)
                            {
                                item.Matrice_Performances[i, 0] = item.Matrice_Performances[i, 1] * coef_Perf_Amont0;
                            }
                        }
                        // Column 4 is filled last on every row from that row's column 3 value,
                        // which must already be complete; for example, 0.56 × 0.8 = 0.448.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Performances[i, 4] == 0.0)
                            {
                                item.Matrice_Performances[i, 4] = item.Matrice_Performances[i, 3] * coef_Perf_Amont4;
                            }
                        }
                        // Absorbed power down column 3 is a chain in which each row copies the one
                        // above times 1.0 for both systems. Rows 3 and 4 depend on rows 2 and 3,
                        // so the order of these steps matters.
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_Pabs_Aval0;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_Pabs_Aval2;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * coef_Pabs_Aval3;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * coef_Pabs_Aval4;
                        }
                        // Each row then spreads from column 3 outward; for example, from 20:
                        // column 2 is 20.6, column 1 is 21.218, column 0 is 21.85454, and column 4
                        // is 19.4.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_Pabs_Amont2;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coef_Pabs_Amont1;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coef_Pabs_Amont0;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_Pabs_Amont4;
                            }
                        }
                        // Scales the whole absorbed-power table by 1000 after the fill, putting it
                        // in the same units as Pabs_Nom and Pn_Gen, which were scaled earlier.
                        // Scaling before the fill would leave filled and seeded cells consistent,
                        // but the pivot checks rely on the raw values.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < item.Nb_Temp_Amont; j++)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                            }
                        }
                        // Auxiliary power uses the same column-3 chain as absorbed power, with all
                        // aval ratios at 1.0.
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * coef_Paux_Aval0;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * coef_Paux_Aval2;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * coef_Paux_Aval3;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * coef_Paux_Aval4;
                        }
                        // For example, from an auxiliary pivot of 1.0: column 2 is 0.9, column 1
                        // is 0.81, column 0 is 0.729, and column 4 is 1.0.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * coef_Paux_Amont2;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * coef_Paux_Amont1;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * coef_Paux_Amont0;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * coef_Paux_Amont4;
                            }
                        }
                        // Auxiliary power gets the same × 1000 scaling after its fill, as absorbed
                        // power did.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < item.Nb_Temp_Amont; j++)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                            }
                        }
                        break;

                    // Water-to-water cooling uses the same flow as the air case, with a shifted
                    // amont grid and its own fill pattern. The pivot [1,3] is now aval 9.5 and
                    // amont 32.5.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                        item.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        item.Id_Fl_Aval = E_Id_Fluide.Eau;
                        item.Val_Temp_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                        item.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
                        this.Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, item);
                        item.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        item.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        // The certified and non-certified pivot handling repeats the air-to-water
                        // case unchanged; only the fill steps after Pn_Gen differ.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                        {
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            item.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000.0;
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            for (int i = 0; i < item.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < item.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                {
                                    item.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                }
                            }
                            for (int i = 0; i < item.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < item.Matrice_Performances.GetLength(1); j++)
                                {
                                    item.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }
                            for (int i = 0; i < item.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < item.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    item.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }
                            this.Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(item.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            this.Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(item.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                        {
                            // The same cycle cap applies as in the air case: 0.7 for single-effect
                            // or GAX, and 1.0 otherwise.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            {
                                coef_Cycle = 0.7;
                            }
                            else
                            {
                                coef_Cycle = 1.0;
                            }
                            if (aRT_Generateur_Thermodynamique.Val_Pabs == 0.0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            item.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000.0;
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0.0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                item.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, coef_Cycle);
                            }
                            else
                            {
                                item.Matrice_Performances[1, 3] = 0.8 * coef_Cycle;
                            }
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0.0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }
                        // Computed on unscaled values, exactly as in the air case, then multiplied
                        // by 1000.
                        item.Pn_Gen = (item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * item.Matrice_Performances[1, 3]) * 1000.0;
                        // Unlike the air case, column 3 here is a true chain in which each lower
                        // row multiplies the one above. From 0.56 it gives [0,3] = 0.532, [2,3] =
                        // 0.588, [3,3] = 0.6468 and [4,3] = 0.67914.
                        if (item.Matrice_Performances[0, 3] == 0.0)
                        {
                            item.Matrice_Performances[0, 3] = item.Matrice_Performances[1, 3] * coef_Perf_Aval0;
                        }
                        if (item.Matrice_Performances[2, 3] == 0.0)
                        {
                            item.Matrice_Performances[2, 3] = item.Matrice_Performances[1, 3] * coef_Perf_Aval2;
                        }
                        if (item.Matrice_Performances[3, 3] == 0.0)
                        {
                            item.Matrice_Performances[3, 3] = item.Matrice_Performances[2, 3] * coef_Perf_Aval3;
                        }
                        if (item.Matrice_Performances[4, 3] == 0.0)
                        {
                            item.Matrice_Performances[4, 3] = item.Matrice_Performances[3, 3] * coef_Perf_Aval4;
                        }
                        // Column 2 is derived only on rows 0 and 1 (× 1.1); rows 2 to 4 then copy
                        // [1,2], so [1,2] must be set before them. For example, 0.56 × 1.1 gives
                        // 0.616 in rows 1 to 4.
                        if (item.Matrice_Performances[0, 2] == 0.0)
                        {
                            item.Matrice_Performances[0, 2] = item.Matrice_Performances[0, 3] * coef_Perf_Amont2_Eau;
                        }
                        if (item.Matrice_Performances[1, 2] == 0.0)
                        {
                            item.Matrice_Performances[1, 2] = item.Matrice_Performances[1, 3] * coef_Perf_Amont2_Eau;
                        }
                        if (item.Matrice_Performances[2, 2] == 0.0)
                        {
                            item.Matrice_Performances[2, 2] = item.Matrice_Performances[1, 2];
                        }
                        if (item.Matrice_Performances[3, 2] == 0.0)
                        {
                            item.Matrice_Performances[3, 2] = item.Matrice_Performances[1, 2];
                        }
                        if (item.Matrice_Performances[4, 2] == 0.0)
                        {
                            item.Matrice_Performances[4, 2] = item.Matrice_Performances[1, 2];
                        }
                        // Rows 1 to 4 copy [1,2] into columns 1 and 0 as well, so they are flat at
                        // the row-1 column-2 value.
                        for (int i = 1; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Performances[i, 1] == 0.0)
                            {
                                item.Matrice_Performances[i, 1] = item.Matrice_Performances[1, 2];
                            }
                            if (item.Matrice_Performances[i, 0] == 0.0)
                            {
                                item.Matrice_Performances[i, 0] = item.Matrice_Performances[1, 2];
                            }
                        }
                        // Only row 0 steps up toward low amont: column 1 is column 2 × 1.15 and
                        // column 0 is column 1 × 1.1. For example, from 0.5852 this gives 0.67298
                        // and then 0.740278.
                        for (int i = 0; i < 1; i++)
                        {
                            if (item.Matrice_Performances[i, 1] == 0.0)
                            {
                                item.Matrice_Performances[i, 1] = item.Matrice_Performances[i, 2] * coef_Perf_Amont1_Eau;
                            }
                            if (item.Matrice_Performances[i, 0] == 0.0)
                            {
                                item.Matrice_Performances[i, 0] = item.Matrice_Performances[i, 1] * coef_Perf_Amont0_Eau;
                            }
                        }
                        // Column 4 is 0.9 of column 3 on every row, using the chained column 3
                        // values; for example, 0.56 × 0.9 = 0.504 on row 1.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Performances[i, 4] == 0.0)
                            {
                                item.Matrice_Performances[i, 4] = item.Matrice_Performances[i, 3] * coef_Perf_Amont4_Eau;
                            }
                        }
                        // Absorbed power down column 3 follows the same 1.0 chain as the air case.
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_Pabs_Aval0;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * coef_Pabs_Aval2;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * coef_Pabs_Aval3;
                        }
                        if (item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = item.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * coef_Pabs_Aval4;
                        }
                        // With every _Eau power ratio at 1.0, each missing cell in a row takes the
                        // row's column 3 value, so missing cells are uniform across amont.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_Pabs_Amont2_Eau;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * coef_Pabs_Amont1_Eau;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * coef_Pabs_Amont0_Eau;
                            }
                            if (item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = item.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * coef_Pabs_Amont4_Eau;
                            }
                        }
                        // Scaled by 1000 after the fill, in the same order and for the same reason
                        // as the air-to-water table.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < item.Nb_Temp_Amont; j++)
                            {
                                item.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                            }
                        }
                        // The auxiliary power column 3 chain is identical to the absorbed power
                        // chain.
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * coef_Paux_Aval0;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * coef_Paux_Aval2;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * coef_Paux_Aval3;
                        }
                        if (item.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0.0)
                        {
                            item.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = item.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * coef_Paux_Aval4;
                        }
                        // As with absorbed power, the 1.0 ratios make each missing auxiliary cell
                        // equal to its row's column 3 value.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * coef_Paux_Amont2_Eau;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * coef_Paux_Amont1_Eau;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * coef_Paux_Amont0_Eau;
                            }
                            if (item.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0.0)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = item.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * coef_Paux_Amont4_Eau;
                            }
                        }
                        // Final × 1000 on auxiliary power, done after the fill like the other
                        // tables.
                        for (int i = 0; i < item.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < item.Nb_Temp_Amont; j++)
                            {
                                item.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000.0;
                            }
                        }
                        break;
                }
                // Runs after whichever cooling case ran, so Partie2 sees the finished, scaled
                // tables.
                this.Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, item);
                return item;
            }
            // Reached only when Id_FouGen_Mod is none of Chauffage, ECS or Refroidissement; the
            // exception names Id_FouGen_Mod as the offending field.
            throw new RT_Data_Exception("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
        }
    }
}
