using COMETH;
namespace RT2012.Prepro_RT
{
    using COMETH.Data.Entree.Gen.Data_Generateur;
    using RT2012.Entree.Gen;
    using RT2012.Extensions;
    using RT2012.Extensions.Enums;
    using System;
    using System.Linq;

    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Builds the engine-side data for a single-service gas absorption heat pump. The class of
        /// the result depends on Id_FouGen_Mod: heating, domestic hot water or cooling. Any other
        /// mode throws InputDataException, and the message names that property.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Absorption_Gaz(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique)
        {
            // Each branch returns a different engine class.
            // Create_Generateur_Thermodynamique_AbsoGaz_Reversible casts its heating result to the
            // heating class and its cooling result to the cooling class, so a sub-generator whose
            // Id_FouGen_Mod does not match its role fails at that cast, not here.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // The object is created before Partie1 so that Partie1, the switch and Partie2 all
                // write to the same instance. Partie2 reads the Pn_Gen that the switch sets, which
                // is why it comes last.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage lGene = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage();
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lGene);
                // These five locals start null and are passed by ref, so the builder can hand back
                // new arrays. Only the case that runs assigns them, and they are read only inside
                // that case.
                double[] lTemp_Amont = null;
                double[] lTemp_Aval = null;
                double[,] lGue = null;
                double[,] lPabs = null;
                double[,] lPaux = null;
                // Correction coefficient for heating, passed to every heating matrix builder. Only
                // Systeme5 changes it, to 1.65, and it does so before its builder call so that the
                // call sees the new value.
                double lCoef_Cor_30 = 1.51;
                // If Sys_Thermo_Abso_Ch matches no case, no matrices are built. Partie2 still runs
                // and the generator is returned without them.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch)
                {
                    // Air-to-water standard heating. All heating cases set the same Id_Fou_Gen,
                    // Id_Fl_Aval and temperature limits. They differ only in the builder they
                    // call, the downstream and upstream temperature properties they pass,
                    // lCoef_Cor_30 for water/water, and the column of the nominal cell.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                        // Id_Fou_Gen on the engine object is set here, per case. When
                        // Sys_Thermo_Abso_Ch matches no case, this method never assigns it.
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // Heating keeps a maximum on the downstream side and a minimum on the
                        // upstream side. The cooling cases copy the opposite pair, Theta_Max_Am
                        // and Theta_Min_Av.
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // The builder fills the five ref locals. Each heating case passes its own
                        // downstream temperature property, and the upstream one that suits its
                        // source fluid.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_classique_Ch(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_30,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_classique,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau
                            );
                        // The generator keeps clones, so its arrays are never the same instances
                        // as the ones the builder handed back. This and the following lines would
                        // throw NullReferenceException if the builder left any ref local null.
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        // The counts come from the cloned temperature arrays. They therefore
                        // always match the axes used to build the matrices.
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        // The matrices the builder returns need at least three rows and four
                        // columns, or reading cell [2, 3] below throws IndexOutOfRangeException.
                        // The counts come from the axes, not from the matrices, so nothing here
                        // checks that the two agree.
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        // The nominal cell for the air/water systems is [2, 3]. The glycol-water
                        // systems use [2, 0] and water/water uses [2, 1]. Each index has to stay
                        // paired with its builder's grid layout.
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        // Nominal output is the absorbed power times the performance at the same
                        // cell. With Pabs 20 and GUE 1.4, Pn_Gen is 28, in whatever unit the
                        // builder returned, because no scaling is applied here.
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lGene.Matrice_Performances[2, 3];
                        // Control goes straight on to Partie2 with lGene holding the cloned
                        // matrices and the nominal values computed from cell [2, 3].
                        break;
                    // High-temperature air-to-water heating differs from the standard air case
                    // only in its builder and in passing Theta_Aval_Air_Eau_haute_temperature as
                    // the downstream temperature. It shares Theta_Amont_Air_Eau, coefficient 1.51
                    // and nominal cell [2, 3].
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // lCoef_Cor_30 is still 1.51 here, because only the water/water case
                        // reassigns it and each call to this method starts from the initial value.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ch(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_30,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_haute_temperature,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        // Pabs_Nom keeps the builder's value unchanged. Only the cooling branch
                        // multiplies its nominal absorbed power by 1000.
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lGene.Matrice_Performances[2, 3];
                        break;
                    // Glycol-water standard heating passes Theta_Amont_Eau_Glycolee_Eau as the
                    // upstream temperature, and its nominal cell moves from column 3 to column 0
                    // of row 2.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_30,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_classique,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        // Example: Pabs 15 and GUE 1.5 at [2, 0] give Pn_Gen 22.5. Cell [2, 3] of
                        // this grid plays no part in the nominal values.
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * lGene.Matrice_Performances[2, 0];
                        break;
                    // Glycol-water high-temperature heating matches the glycol-water standard case
                    // except for its builder and for passing
                    // Theta_Aval_Eau_glycolee_Eau_haute_temperature as the downstream temperature.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_30,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_haute_temperature,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * lGene.Matrice_Performances[2, 0];
                        break;
                    // Water/water heating passes Theta_Aval_Eau_Eau and Theta_Amont_Eau_Eau for
                    // its two temperatures and reads its nominal values from column 1 of row 2.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                        // This is set before the builder call below so that water/water uses 1.65
                        // instead of the default 1.51. Because lCoef_Cor_30 is local to this
                        // branch, other generators are not affected.
                        lCoef_Cor_30 = 1.65;
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_30,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        // Example: Pabs 10 and GUE 1.6 at [2, 1] give Pn_Gen 16, with no unit
                        // conversion.
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * lGene.Matrice_Performances[2, 1];
                        break;
                }
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lGene);
                // Partie2 has just run with Id_FouGen_Mod Chauffage. For Justifiee data it set
                // Rdt_Comp to 0.8 and derived Paux0 and Pertes_40deg from the Pn_Gen computed in
                // the switch. For Certifiee data it set Rdt_Comp to the declared percentage
                // divided by 100 and multiplied by 0.95.
                return lGene;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // Hot water follows the heating pattern with its own result class. Every hot water
                // case sets Id_Fou_Gen to ECS, passes Theta_Aval_ECS as the downstream temperature
                // and reads its nominal values from row 4.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs lGene = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs();
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lGene);
                double[] lTemp_Amont = null;
                double[] lTemp_Aval = null;
                double[,] lGue = null;
                double[,] lPabs = null;
                double[,] lPaux = null;
                // Correction coefficient shared by all three hot water systems. None of the cases
                // overrides it.
                double lCoef_Cor_55 = 1.13;
                // If Sys_Thermo_Abso_Ecs matches no case, the generator is returned without
                // matrices.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs)
                {
                    // Air-to-water hot water passes the same upstream temperature property as air
                    // heating, Theta_Amont_Air_Eau, so both services read one declared source
                    // temperature.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Each hot water builder receives lCoef_Cor_55, 1.13, in the slot where
                        // the heating builders receive lCoef_Cor_30.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_55,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        // Reading row 4 below needs matrices with at least five rows and four
                        // columns from the builder. A smaller grid makes the nominal lines throw
                        // IndexOutOfRangeException.
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        // For hot water the nominal cell is in row 4, not row 2 as for heating.
                        // The column again depends on the source fluid: 3 for air, 0 for
                        // glycol-water, 1 for water.
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                        // Example: Pabs 12 and GUE 1.3 at [4, 3] give Pn_Gen 15.6. As in heating,
                        // the value stays in the builder's units.
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * lGene.Matrice_Performances[4, 3];
                        break;
                    // Glycol-water hot water passes Theta_Amont_Eau_Glycolee_Eau as the upstream
                    // temperature and takes its nominal values from cell [4, 0].
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_55,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * lGene.Matrice_Performances[4, 0];
                        break;
                    // Water/water hot water keeps the shared 1.13 coefficient, whereas water/water
                    // heating switches to 1.65. It passes Theta_Amont_Eau_Eau and takes its
                    // nominal values from cell [4, 1].
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:
                        lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lGene.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lGene.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs(
                            aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                            (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs,
                            aRT_Generateur_Thermodynamique.Val_GUE,
                            lCoef_Cor_55,
                            (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs,
                            aRT_Generateur_Thermodynamique.GUE,
                            aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref lTemp_Amont,
                            ref lTemp_Aval,
                            ref lGue,
                            ref lPabs,
                            ref lPaux,
                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                            (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau
                            );
                        lGene.Val_Temp_Amont = (double[])lTemp_Amont.Clone();
                        lGene.Val_Temp_Aval = (double[])lTemp_Aval.Clone();
                        lGene.Matrice_Performances = (double[,])lGue.Clone();
                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPabs.Clone();
                        lGene.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPaux.Clone();
                        lGene.Nb_Temp_Amont = lGene.Val_Temp_Amont.Length;
                        lGene.Nb_Temp_Aval = lGene.Val_Temp_Aval.Length;
                        lGene.Pabs_Nom = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                        lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lGene.Matrice_Performances[4, 1];
                        break;
                }
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lGene);
                // Partie2 has run for hot water. For Justifiee data it set Rdt_Comp to 0.8, or
                // 0.92 with a flue-gas exchanger, and raised the interpolated Pertes_40deg by 10%.
                // For Certifiee data it used the declared percentage times 0.9, or times 0.95 with
                // the exchanger.
                return lGene;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Cooling fills its matrices here rather than through a builder, so nothing is
                // cloned. lGene owns the arrays that Initialize_Matrice_Data_Generateur allocates,
                // and the fill below edits them in place.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid lGene = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid();
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lGene);
                // Zero is only a placeholder. It is replaced by 0.7 or 1 in the non-certified
                // branch. In the certified branch it is never read.
                double lCoef_EER_20 = 0;
                // These fill coefficients are shared by both cooling systems. The lines below use
                // each one to derive a missing cell from a neighbouring cell.
                double lCoef_EER_16 = 1.15;
                // Of the performance coefficients in this outer block, only Systeme1 reads these.
                // It uses lCoef_EER_10, _12 and _16 for the leftward chain of rows 0 and 1 and
                // lCoef_EER_7 for column 4. Systeme2 uses only the coefficients it declares
                // itself.
                double lCoef_EER_12 = 1.15;
                double lCoef_EER_10 = 1.2;
                double lCoef_EER_7 = 0.8;
                // The absorbed-power factors of 1.03 make each step leftward from column 3
                // slightly larger in Systeme1. Systeme2 reads none of the outer power
                // coefficients.
                double lCoef_Pabs_Man_LRe_16 = 1.03;
                double lCoef_Pabs_Man_LRe_12 = 1.03;
                double lCoef_Pabs_Man_LRe_10 = 1.03;
                // Column 4 of the absorbed-power matrix is 3% below column 3, so a 20 kW cell in
                // column 3 gives 19.4 kW in column 4.
                double lCoef_Pabs_Man_LRe_7 = 0.97;
                // In Systeme1, auxiliary cells shrink by 10% per step leftward from column 3.
                double lCoef_Paux_Man_LRe_16 = 0.9;
                double lCoef_Paux_Man_LRe_12 = 0.9;
                double lCoef_Paux_Man_LRe_10 = 0.9;
                // A factor of 1 makes column 4 of Systeme1's auxiliary matrix a copy of column 3.
                double lCoef_Paux_Man_LRe_7 = 1;
                // If Sys_Thermo_Abso_Fr matches no case, the cooling generator is returned without
                // any matrix filling.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr)
                {
                    // Cooling Systeme1 uses a 5x5 grid. Rows are downstream temperatures (4 to 26
                    // °C) and columns are upstream temperatures (5 to 45 °C). The pivot is cell
                    // [1, 3].
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                        {
                            // These coefficients exist only in this block. Systeme2 declares its
                            // own values under some of the same names.
                            double lCoef_EER_15 = 0.9;
                            // With a pivot of 0.7, row 2 of column 3 becomes 0.77. Rows 3 and 4,
                            // and columns 0 to 2 of rows 2 to 4, then copy that value.
                            double lCoef_EER_17_5 = 1.1;
                            // Every Systeme1 power coefficient declared in this block is 1, so any
                            // missing cell in column 3 of either power matrix ends up equal to the
                            // pivot.
                            double lCoef_Pabs_Man_LRe_15 = 1.0;
                            double lCoef_Pabs_Man_LRe_20 = 1.0;
                            double lCoef_Pabs_Man_LRe_30 = 1.0;
                            double lCoef_Pabs_Man_LRe_32 = 1.0;
                            double lCoef_Paux_Man_LRe_15 = 1.0;
                            double lCoef_Paux_Man_LRe_20 = 1.0;
                            double lCoef_Paux_Man_LRe_30 = 1.0;
                            double lCoef_Paux_Man_LRe_32 = 1.0;
                            lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                            lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Index 3 of this axis is 35 °C and index 1 of the downstream axis is
                            // 9.5 °C, so the pivot [1, 3] is the 9.5 °C / 35 °C point.
                            lGene.Val_Temp_Amont = new[] { 5, 15, 25, 35, 45.0 }; //°C
                            lGene.Val_Temp_Aval = new[] { 4, 9.5, 15, 20.5, 26.0 }; //°C
                            // The upstream and downstream temperature arrays are assigned first,
                            // before this call.
                            Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, lGene);
                            // Cooling copies the opposite limit pair from heating: a maximum on
                            // the upstream side and a minimum on the downstream side.
                            lGene.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            lGene.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                            // A Statut_Donnee that is neither certified nor non-certified skips
                            // both branches. The pivot then stays at whatever the matrices held,
                            // and the fill below works from it.
                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                            {
                                // The pivot must be non-zero. The whole fill cascade multiplies
                                // outward from it, so a zero pivot would turn every derived cell
                                // into zero.
                                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                                    lGene.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; //Converti en W
                                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // Pabs was checked above, and the GUE and Paux_pc pivots are
                                // checked here. Reading [1, 3] stays in range because
                                // Initialize_Matrice_Data_Generateur has already thrown
                                // InputDataException if any declared matrix is not 5x5.
                                if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // These copy loops are bounded by the generator's matrix sizes.
                                // The input Pabs, GUE and Paux_pc must each be at least that
                                // large, or an IndexOutOfRangeException is thrown. Input values
                                // are in kW here and are scaled to W further down.
                                for (int i = 0; i < lGene.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];

                                // The declared GUE is copied as is. The 0.9 correction for flagged
                                // cells comes only after all three copies.
                                for (int i = 0; i < lGene.Matrice_Performances.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Performances.GetLength(1); j++)
                                        lGene.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];

                                for (int i = 0; i < lGene.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                        lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];

                                // Both calls happen after the copy, so the factors 0.9 and 1.1 act
                                // on the copied values, before any missing cells are filled.
                                Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lGene.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                                // Absorbed power gets no correction. Only flagged performance
                                // cells drop by 10% and flagged auxiliary cells rise by 10%; for
                                // example, a flagged GUE of 0.8 becomes 0.72 and a flagged Paux_pc
                                // of 0.5 becomes 0.55. COR was already required to be 5x5, so the
                                // correction loops cover exactly these matrices.
                                Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lGene.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                            {
                                // The upper bound on performance depends on the cycle.
                                // Eff_une_seule caps it at 0.7; any other cycle caps it at 1.
                                if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                                    lCoef_EER_20 = 0.7;
                                else
                                    lCoef_EER_20 = 1;
                                // Only the pivot cell is taken from the declared absorbed power.
                                // Every other cell is left at zero so that the cascade below fills
                                // it.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // Pabs_Nom is in W, while the matrix cell stays in kW until
                                    // the scaling pass. A Val_Pabs of 20 therefore gives 20000
                                    // here and 20 in the cell.
                                    lGene.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                }
                                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // When GUE is not declared, the pivot is 0.8 times the cap. That
                                // gives 0.56 for single-effect or GAX cycles and 0.8 for any other
                                // cycle.
                                if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    // A declared zero GUE is rejected here, not replaced by the
                                    // default.
                                    if (aRT_Generateur_Thermodynamique.Val_GUE == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    // The declared value is reduced by 20 % and then capped. For
                                    // example, Val_GUE 1.2 on a single-effect cycle gives
                                    // min(0.96, 0.7) = 0.7.
                                    lGene.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, lCoef_EER_20);
                                }
                                else
                                    lGene.Matrice_Performances[1, 3] = 0.8 * lCoef_EER_20;

                                // The auxiliary pivot always has a floor tied to the absorbed
                                // pivot. It is 4.16% of Val_Pabs when declared, and otherwise the
                                // larger of 0.4 and 5% of Val_Pabs.
                                if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0) throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                    // The declared auxiliary power is raised by 20 % and floored
                                    // at 4.16 % of absorbed power. For example, Val_Paux_pc 0.5
                                    // with Val_Pabs 20 gives max(0.6, 0.832) = 0.832.
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                                }
                                else
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }

                            // This is computed from the pivot while both matrices are still in kW,
                            // hence the explicit × 1000. Continuing the example, Pabs 20 × 0.7 ×
                            // 1000 gives 14000.
                            lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lGene.Matrice_Performances[1, 3] * 1000;
                            // From here on a zero cell means "missing" and gets filled. A genuine
                            // zero value would be overwritten as well. Column 3 is filled down
                            // every row first, because the later loops derive other columns from
                            // it.
                            if (lGene.Matrice_Performances[0, 3] == 0) lGene.Matrice_Performances[0, 3] = lGene.Matrice_Performances[1, 3] * lCoef_EER_15;
                            // With a pivot of 0.7, row 2 becomes 0.77 here, and row 0 has just
                            // become 0.63.
                            if (lGene.Matrice_Performances[2, 3] == 0) lGene.Matrice_Performances[2, 3] = lGene.Matrice_Performances[1, 3] * lCoef_EER_17_5;
                            // Rows 3 and 4 copy row 2 rather than scaling it.
                            if (lGene.Matrice_Performances[3, 3] == 0) lGene.Matrice_Performances[3, 3] = lGene.Matrice_Performances[2, 3];
                            if (lGene.Matrice_Performances[4, 3] == 0) lGene.Matrice_Performances[4, 3] = lGene.Matrice_Performances[2, 3];

                            // For rows 2 and above, columns 0 to 2 take the value of cell [2, 3].
                            // This must run after [2, 3] is filled above.
                            for (int i = 2; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Every row reads cell [2, 3], not its own column 3. Rows 3 and 4
                                // therefore get the row 2 value even when their own [3, 3] or [4,
                                // 3] were declared with other values.
                                if (lGene.Matrice_Performances[i, 2] == 0) lGene.Matrice_Performances[i, 2] = lGene.Matrice_Performances[2, 3];
                                if (lGene.Matrice_Performances[i, 1] == 0) lGene.Matrice_Performances[i, 1] = lGene.Matrice_Performances[2, 3];
                                if (lGene.Matrice_Performances[i, 0] == 0) lGene.Matrice_Performances[i, 0] = lGene.Matrice_Performances[2, 3];
                            }

                            // Rows 0 and 1 are filled by chaining leftward from column 3, so each
                            // column depends on the one to its right. The order 2, then 1, then 0
                            // is required. For example, 0.7 at [1, 3] gives 0.84, then 0.966, then
                            // 1.111.
                            for (int i = 0; i < 2; i++)
                            {
                                // Each step reads the cell written just before it. With 0.63 at
                                // [0, 3], row 0 becomes 0.756, then 0.8694, then 0.99981.
                                if (lGene.Matrice_Performances[i, 2] == 0) lGene.Matrice_Performances[i, 2] = lGene.Matrice_Performances[i, 3] * lCoef_EER_10;
                                if (lGene.Matrice_Performances[i, 1] == 0) lGene.Matrice_Performances[i, 1] = lGene.Matrice_Performances[i, 2] * lCoef_EER_12;
                                if (lGene.Matrice_Performances[i, 0] == 0) lGene.Matrice_Performances[i, 0] = lGene.Matrice_Performances[i, 1] * lCoef_EER_16;
                            }

                            // Column 4 is filled last so that it scales the final column 3 of
                            // every row, including rows filled by copying.
                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Example: 0.7 at [1, 3] gives 0.56 at [1, 4], and rows 2 to 4 get
                                // 0.77 × 0.8 = 0.616.
                                if (lGene.Matrice_Performances[i, 4] == 0) lGene.Matrice_Performances[i, 4] = lGene.Matrice_Performances[i, 3] * lCoef_EER_7;
                            }

                            // The absorbed-power fill works the same way as the performance fill:
                            // column 3 first, chained from the pivot, then along each row. All of
                            // this must happen before the × 1000 scaling below.
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCoef_Pabs_Man_LRe_15;
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCoef_Pabs_Man_LRe_20;
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lCoef_Pabs_Man_LRe_30;
                            // Row 4 is chained from row 3, which is chained from row 2. A declared
                            // value in row 2 or 3 therefore flows down into any missing cells
                            // below it, while row 0 depends only on the pivot.
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * lCoef_Pabs_Man_LRe_32;

                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Columns 2, 1 and 0 each take the cell to their right times 1.03.
                                // A 20 kW cell in column 3 gives 20.6, 21.218 and about 21.855.
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lCoef_Pabs_Man_LRe_10;
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lCoef_Pabs_Man_LRe_12;
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lCoef_Pabs_Man_LRe_16;
                                // Column 4 is derived from column 3, not from column 0, so its
                                // place within this loop does not affect its value.
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lCoef_Pabs_Man_LRe_7;
                            }

                            // The matrix is converted from kW to W in a single pass, only after
                            // every cell is filled. Scaling earlier would mix units within the
                            // cascade. Pabs_Nom was already converted on its own.
                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Nb_Temp_Aval and Nb_Temp_Amont were set by
                                // Initialize_Matrice_Data_Generateur from the 5-value axes, so
                                // this pass covers the whole 5x5 matrix. Certified kW input is
                                // scaled here as well.
                                for (int j = 0; j < lGene.Nb_Temp_Amont; j++)
                                {
                                    lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                                }
                            }

                            // The auxiliary-power fill follows the absorbed-power pattern and is
                            // also scaled to W only at the end.
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lCoef_Paux_Man_LRe_15;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lCoef_Paux_Man_LRe_20;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * lCoef_Paux_Man_LRe_30;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * lCoef_Paux_Man_LRe_32;

                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Each of columns 2, 1 and 0 is 0.9 times the cell to its right.
                                // With 0.832 in column 3 this gives 0.7488, 0.67392 and 0.606528,
                                // and column 4 stays 0.832.
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lCoef_Paux_Man_LRe_10;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lCoef_Paux_Man_LRe_12;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lCoef_Paux_Man_LRe_12;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lCoef_Paux_Man_LRe_7;
                            }

                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                for (int j = 0; j < lGene.Nb_Temp_Amont; j++)
                                {
                                    // Example: a 0.832 kW auxiliary pivot ends as 832.
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                                }
                            }
                        }
                        // Control leaves the switch with both power matrices in W and Pn_Gen
                        // already computed from the kW pivot. Partie2 then compares that Pn_Gen
                        // with its 20000 and 400000 bounds.
                        break;
                    // Cooling Systeme2 shares the downstream axis with Systeme1, but its upstream
                    // axis runs from 2.5 to 42.5 °C. The pivot is still [1, 3].
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                        {
                            // These values override the outer block for this system only. For
                            // example, lCoef_EER_15 is 0.95 here and 0.9 in Systeme1.
                            double lCoef_EER_17 = 1.1;
                            double lCoef_EER_19 = 1.15;
                            double lCoef_EER_16_Ext = 1.1;
                            double lCoef_EER_25 = 0.9;
                            double lCoef_EER_15 = 0.95;
                            double lCoef_EER_17_5 = 1.05;
                            double lCoef_EER_20C_Ext = 1.1;
                            double lCoef_EER_22_5 = 1.05;
                            double lCoef_Pabs_Man_LRe_2 = 1;
                            double lCoef_Pabs_Man_LRe_7_Ext = 1;
                            double lCoef_Pabs_Man_LRe_15 = 1;
                            double lCoef_Pabs_Man_LRe_20 = 1;
                            double lCoef_Pabs_Man_LRe_30 = 1;
                            double lCoef_Pabs_Man_LRe_35 = 1;
                            double lCoef_Paux_Man_LRe_2 = 1;
                            double lCoef_Paux_Man_LRe_7_Ext = 1;
                            double lCoef_Paux_Man_LRe_15 = 1;
                            double lCoef_Paux_Man_LRe_20 = 1;
                            double lCoef_Paux_Man_LRe_30 = 1;
                            double lCoef_Paux_Man_LRe_35 = 1;
                            lGene.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                            lGene.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Index 3 of this axis is 32.5 °C, so the pivot [1, 3] is the 9.5 °C /
                            // 32.5 °C point, 2.5 °C lower on the upstream side than in Systeme1.
                            lGene.Val_Temp_Amont = new[] { 2.5, 12.5, 22.5, 32.5, 42.5 }; //°C
                            lGene.Val_Temp_Aval = new[] { 4, 9.5, 15, 20.5, 26.0 }; //°C
                            // It is called only after both axes are assigned. It allocates zeroed
                            // 5x5 matrices and, for certified data, requires GUE, Pabs, COR and
                            // Paux_pc to be 5x5 as well.
                            Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, lGene);
                            lGene.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            lGene.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                            // The certified and non-certified branches match Systeme1 line for
                            // line. The two systems differ only in their axes and in how the
                            // performance matrix is filled.
                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                            {
                                // A zero pivot in any of the three declared matrices is rejected
                                // before anything is copied. The messages are the same as in
                                // Systeme1.
                                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                                    lGene.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; //Converti en W
                                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                for (int i = 0; i < lGene.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                        lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                for (int i = 0; i < lGene.Matrice_Performances.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Performances.GetLength(1); j++)
                                        lGene.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                for (int i = 0; i < lGene.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                                    for (int j = 0; j < lGene.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                        lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];

                                // The same factors as in Systeme1 apply to cells flagged 2 in COR.
                                // Cells flagged 1 keep their declared values.
                                Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lGene.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                                Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lGene.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                            {
                                // lCoef_EER_20 is the outer variable, and it is read only by the
                                // two GUE pivot lines of this branch.
                                if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                                    lCoef_EER_20 = 0.7;
                                else
                                    lCoef_EER_20 = 1;
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    lGene.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                }
                                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_GUE == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    // Example: Val_GUE 1.5 on a cycle other than single-effect or
                                    // GAX gives min(1.2, 1) = 1.
                                    lGene.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, lCoef_EER_20);
                                }
                                else
                                    lGene.Matrice_Performances[1, 3] = 0.8 * lCoef_EER_20;

                                if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0) throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                    // Example: Val_Paux_pc 0.2 with Val_Pabs 30 gives max(0.24,
                                    // 1.248) = 1.248, so the floor wins.
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                                }
                                else
                                {
                                    // Example: Val_Pabs 5 gives max(0.4, 0.25) = 0.4, while
                                    // Val_Pabs 20 gives 1.0.
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                                }
                            }
                            // As in Systeme1, nominal output is taken from the pivot before
                            // filling, while the values are still in kW.
                            lGene.Pn_Gen = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lGene.Matrice_Performances[1, 3] * 1000;
                            // With a pivot of 0.7, row 0 becomes 0.665 here and row 2 becomes
                            // 0.735.
                            if (lGene.Matrice_Performances[0, 3] == 0) lGene.Matrice_Performances[0, 3] = lGene.Matrice_Performances[1, 3] * lCoef_EER_15;
                            if (lGene.Matrice_Performances[2, 3] == 0) lGene.Matrice_Performances[2, 3] = lGene.Matrice_Performances[1, 3] * lCoef_EER_17_5;
                            // Unlike Systeme1, rows 3 and 4 of column 3 are chained, each from the
                            // previous row. They are not copies of row 2.
                            if (lGene.Matrice_Performances[3, 3] == 0) lGene.Matrice_Performances[3, 3] = lGene.Matrice_Performances[2, 3] * lCoef_EER_20C_Ext;
                            // Continuing from 0.735, row 3 becomes 0.8085 and row 4 about 0.8489.
                            // The fill rises down the column, where Systeme1 stays flat.
                            if (lGene.Matrice_Performances[4, 3] == 0) lGene.Matrice_Performances[4, 3] = lGene.Matrice_Performances[3, 3] * lCoef_EER_22_5;

                            // Column 2 of rows 0 and 1 is scaled from column 3. Rows 2 to 4 of
                            // column 2 then copy [1, 2], so [1, 2] must be set first.
                            if (lGene.Matrice_Performances[0, 2] == 0) lGene.Matrice_Performances[0, 2] = lGene.Matrice_Performances[0, 3] * lCoef_EER_16_Ext;
                            // With 0.7 at the pivot, [1, 2] becomes 0.77 and [0, 2] becomes 0.665
                            // × 1.1 = 0.7315.
                            if (lGene.Matrice_Performances[1, 2] == 0) lGene.Matrice_Performances[1, 2] = lGene.Matrice_Performances[1, 3] * lCoef_EER_16_Ext;
                            if (lGene.Matrice_Performances[2, 2] == 0) lGene.Matrice_Performances[2, 2] = lGene.Matrice_Performances[1, 2];
                            if (lGene.Matrice_Performances[3, 2] == 0) lGene.Matrice_Performances[3, 2] = lGene.Matrice_Performances[1, 2];
                            if (lGene.Matrice_Performances[4, 2] == 0) lGene.Matrice_Performances[4, 2] = lGene.Matrice_Performances[1, 2];

                            // For rows 1 and above, columns 0 and 1 copy [1, 2]. Only row 0 is
                            // chained leftward, in the loop below.
                            for (int i = 1; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Rows 1 to 4 end up sharing one value in columns 0 to 2, which is
                                // 0.77 in the running example, except in cells that were declared.
                                if (lGene.Matrice_Performances[i, 1] == 0) lGene.Matrice_Performances[i, 1] = lGene.Matrice_Performances[1, 2];
                                if (lGene.Matrice_Performances[i, 0] == 0) lGene.Matrice_Performances[i, 0] = lGene.Matrice_Performances[1, 2];
                            }

                            // This loop runs for row 0 only. In the example, 0.7315 becomes
                            // 0.841225 in column 1 and about 0.9253 in column 0.
                            for (int i = 0; i < 1; i++)
                            {
                                if (lGene.Matrice_Performances[i, 1] == 0) lGene.Matrice_Performances[i, 1] = lGene.Matrice_Performances[i, 2] * lCoef_EER_19;
                                if (lGene.Matrice_Performances[i, 0] == 0) lGene.Matrice_Performances[i, 0] = lGene.Matrice_Performances[i, 1] * lCoef_EER_17;
                            }

                            // Column 4 scales the final column 3 of each row by 0.9.
                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                // Example: 0.7 at [1, 3] gives 0.63 at [1, 4], and 0.8085 at [3,
                                // 3] gives 0.72765.
                                if (lGene.Matrice_Performances[i, 4] == 0) lGene.Matrice_Performances[i, 4] = lGene.Matrice_Performances[i, 3] * lCoef_EER_25;
                            }

                            // With every absorbed-power and auxiliary-power coefficient at 1, each
                            // missing cell becomes a copy of its neighbour. Every gap ends up
                            // equal to the pivot, before the × 1000 scaling.
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCoef_Pabs_Man_LRe_2;
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCoef_Pabs_Man_LRe_7_Ext;
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lCoef_Pabs_Man_LRe_15;
                            if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * lCoef_Pabs_Man_LRe_30;

                            // Along each row the order is the same as in Systeme1: column 2, then
                            // 1, then 0, then column 4. Every factor here is 1.
                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lCoef_Pabs_Man_LRe_20;
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lCoef_Pabs_Man_LRe_15;
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lCoef_Pabs_Man_LRe_2;
                                if (lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lCoef_Pabs_Man_LRe_35;
                            }

                            // A 20 kW pivot with no declared neighbours leaves every cell of this
                            // matrix at 20000 after this pass.
                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                for (int j = 0; j < lGene.Nb_Temp_Amont; j++)
                                {
                                    lGene.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                                }
                            }

                            // Missing auxiliary cells follow the same copy-by-1 pattern, so a 1.0
                            // kW pivot fills every gap with 1000 after scaling.
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lCoef_Paux_Man_LRe_2;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lCoef_Paux_Man_LRe_7_Ext;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * lCoef_Paux_Man_LRe_15;
                            if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * lCoef_Paux_Man_LRe_30;

                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lCoef_Paux_Man_LRe_20;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lCoef_Paux_Man_LRe_15;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lCoef_Paux_Man_LRe_2;
                                if (lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0) lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lCoef_Paux_Man_LRe_35;
                            }

                            for (int i = 0; i < lGene.Nb_Temp_Aval; i++)
                            {
                                for (int j = 0; j < lGene.Nb_Temp_Amont; j++)
                                {
                                    lGene.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                                }
                            }
                        }
                        // Control leaves the switch with performance cells spread out from the
                        // pivot and both power matrices in W, ready for Partie2.
                        break;
                }
                //généne attributes
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lGene);
                // Partie2 runs after the matrices are filled and scaled, on every path that
                // returns a generator.
                return lGene;
            }
            else
                throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Id_FouGen_Mod));
        }
    }
}
