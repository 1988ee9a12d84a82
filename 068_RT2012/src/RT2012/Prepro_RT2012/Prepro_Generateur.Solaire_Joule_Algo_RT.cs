/*
 * Converts RT input descriptions of solar loops, Joule-effect electric generators and
 * non-reversible electric thermodynamic generators into COMETH engine generator data. The
 * solar-loop builders first reject near masks. They convert the remaining masks and find the
 * orientation index through Prepro_RT, using the caller's shared orientation lists, so Id_Mas and
 * Id_Ori point into those lists. They then scale the collector area for sensitivity studies and
 * take either certified or default collector coefficients. The Joule builder returns a new
 * electric generator. The thermodynamic method fills a target object the caller already created,
 * choosing Taux, LRcontmin and Dfou0 from status flags and operating mode.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Entree;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT2012
{
	internal static partial class Prepro_Generateur
	{
        #region Générateurs

        /// <summary>
        /// Création d'un générateur à partir des entrées (module NORBEMEX_*)
        /// </summary>
        /// <param name="aRT_Data_Boucle_Solaire"></param>
        /// <param name="aCollect_Ori_Alpha"></param>
        /// <param name="aCollect_Ori_Beta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        private static NORBEMEX_Data_Boucle_Solaire Create_Generateur_Boucle_Solaire_Extension(
            IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            E_Mode_de_calcul aE_Mode_de_calcul,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // _RT: casting vers l'inteface NORBEMEX
            NORBEMEX_Data_Boucle_Solaire lData_Boucle_Solaire = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            // This replaces any mask collection already on the object with an empty one. That
            // collection is the first argument to Prepro_RT.Convert_Data below, which receives it
            // together with the RT masks.
            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] lId_Mas = null;
            // Masques - Traitement de l'Id_Mas grâce à l'ancienne méthode passée par les Orientations
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                // Every mask is checked before any conversion. A single vertical-right,
                // vertical-left or horizontal mask aborts the whole build with RT_Data_Exception,
                // so Convert_Data never sees these three types.
                foreach (RT_Data_Masque lMask_RT in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    if (lMask_RT is RT_Data_Masque_Vert_Droite
                        || lMask_RT is RT_Data_Masque_Vert_Gauche
                        || lMask_RT is RT_Data_Masque_Horizontal)
                    {
                        throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires");
                    }
                }

                // Convert_Data receives the target collection, the RT masks, the shared
                // orientation lists, the loop's own Alpha and Beta, and the calculation mode. The
                // int array it returns becomes Id_Mas.
                lId_Mas = Prepro_RT.Convert_Data(lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Boucle_Solaire.Masque_Collection,
                    aCollect_Ori_Alpha, aCollect_Ori_Beta,
                    aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta,
                    aE_Mode_de_calcul);
            }
            else
            {
                // With no mask collection this method stores an empty array, whereas both RT2012
                // overloads below leave Id_Mas null in the same case.
                lId_Mas = new int[0];
            }
            // Find_Orientation then looks up the loop's Alpha and Beta in the same two orientation
            // lists passed to Convert_Data, so both indices refer to one orientation table.
            lData_Boucle_Solaire.Id_Mas = lId_Mas;

            // Recherche l'indice de l'orientation associé
            lData_Boucle_Solaire.Id_Ori = Prepro_RT.Find_Orientation(aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta,
                aCollect_Ori_Alpha, aCollect_Ori_Beta);
            // The returned object is the input instance itself, modified in place through the
            // as-cast reference, not a copy.
            return (NORBEMEX_Data_Boucle_Solaire)lData_Boucle_Solaire;
        }

        /// <summary>
        /// Création d'un générateur à partir des entrées (module RT2012)
        /// </summary>
        /// <param name="aRT_Data_Base_Generateur_Boucle_Solaire"></param>
        /// <param name="aCollect_Ori_Alpha"></param>
        /// <param name="aCollect_Ori_Beta"></param>
        /// <param name="aE_Mode_de_calcul"></param>
        /// <param name="aType_Etude_Sensibilite"></param>
        /// <returns></returns>
        private static COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(
            RT_Data_Source_Ballon_Base_Boucle_Solaire aRT_Data_Base_Generateur_Boucle_Solaire,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            E_Mode_de_calcul aE_Mode_de_calcul,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Unlike the NORBEMEX variant, this overload builds a new COMETH object and only reads
            // from the RT input.
            COMETH_Data_Boucle_Solaire lData_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();

            lData_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] lId_Mas = null;

            // Masques - Traitement de l'Id_Mas grâce à l'ancienne méthode passée par les Orientations
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque lMask_RT in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                // The same near-mask rule applies here, but the exception also carries the input
                // object so the error can be tied to the offending loop.
                if (lMask_RT is RT_Data_Masque_Vert_Droite
                    || lMask_RT is RT_Data_Masque_Vert_Gauche
                    || lMask_RT is RT_Data_Masque_Horizontal)
                {
                    throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                // When the guard is false, Id_Mas stays null rather than an empty array.
                lId_Mas = Prepro_RT.Convert_Data(lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection,
                    aCollect_Ori_Alpha, aCollect_Ori_Beta,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                    aE_Mode_de_calcul);
            }
            lData_Boucle_Solaire.Id_Mas = lId_Mas;

            // Recherche l'indice de l'orientation associé
            lData_Boucle_Solaire.Id_Ori = Prepro_RT.Find_Orientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // Surface du capteur
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
            {
                // For the increased-area sensitivity study the area is raised by 10 %: A = 4.0
                // gives a = 4.4. Every later value derived from a, such as mCp and ua_hx, uses
                // this scaled area.
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
            {
                // For the reduced-area study the area drops by 10 %: A = 4.0 gives a = 3.6.
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            }
            else
            {
                // Any other sensitivity study type, including none, keeps the declared area
                // unchanged.
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
            }

            /// <remarks>
            /// Attention, l'EPPi (fonctionnement en eau) et l'EEPi (fonctionnement en eau + elec) 
            /// de la méthode d'évaluation ne sont nécessaires que pour le calcul de déperdition <=> substitution de générateur
            /// Dans notre cas ces déperditions sont entièrement varibles à l'intérieur de la ZdC, 
            /// il ne faut donc pas les calculer dans le TH-C ECS et ne pas
            /// les mettre en entrée alors qu'ils sont obligatoires en TH-S. Pour rappel: le TH-S calcule
            /// le D_fou0=EPPi+EEPi+Ddim. Attention le TH-C ECS nécessite aussi le coefficient Dfou0 mais cela
            /// n'a aucune incidence sur le résultat (poser D_fou0=0)
            /// </remarks>
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                // Certified values are copied exactly as declared, with no correction factor.
                lData_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                lData_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                lData_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else // Défaut Eole
            {
                // Default coefficients depend only on the collector type. Eta is 0.6 and a_2 is 0
                // for all three types, while a_1 is 20 for unglazed, 6 for glazed and 3 for
                // tubular collectors. Any other type value throws, naming the
                // Type_Capteur_Boucle_Solaire field.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 20.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 6.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 3.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    default:
                        throw new RT_Data_Exception("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
                }
            }

            // Each boolean is true only for one enum value, so any other presence or regulation
            // value yields false.
            lData_Boucle_Solaire.Is_avec_echangeur = (aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur);

            // Is_regulateur_temperature is set from the solar-radiation regulation mode, not from
            // a temperature-based one.
            lData_Boucle_Solaire.Is_regulateur_temperature = (aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire);

            // These four loss and efficiency parameters pass through unchanged, whether the
            // coefficients above were certified or default.
            lData_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            lData_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            lData_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            lData_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
            // Id_type is a fixed constant here, independent of any input field.
            lData_Boucle_Solaire.Id_type = E_Generateur.Generateur_ECS_Electrique_Direct;

            // Calcul des paramètres associés à l'installation ECS
            lData_Boucle_Solaire.mCp = 84.0 * lData_Boucle_Solaire.a;
            // mCp above and ua_hx below grow linearly with the possibly scaled area. With a = 4.4,
            // mCp = 84 × 4.4 = 369.6 and ua_hx = 440. alpha_p, Isr_min and delta_theta_reg are
            // constants that ignore the input.
            lData_Boucle_Solaire.alpha_p = 0.5;
            lData_Boucle_Solaire.ua_hx = 100 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.Isr_min = 200.0;
            lData_Boucle_Solaire.delta_theta_reg = 2.0;

            // Operating function, downstream fluid and energy are fixed to hot water, glycol water
            // and electricity for every solar loop built here.
            lData_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            lData_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.Eau_Glycolee;
            lData_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Electricité;

            // Id_Mas may still be null here when the input had no mask collection.
            return lData_Boucle_Solaire;
        }

        /// <summary>
        /// Performs the same steps with the same constants as the overload above, but reads the
        /// same-named properties from an RT_Data_Boucle_Solaire_ProdCAD input. The two bodies must
        /// be kept in step for both input kinds to give identical results.
        /// </summary>
        private static COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(
            RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Base_Generateur_Boucle_Solaire,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            E_Mode_de_calcul aE_Mode_de_calcul,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Boucle_Solaire lData_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();

            lData_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;

            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();

            int[] lId_Mas = null;

            // Masques - Traitement de l'Id_Mas grâce à l'ancienne méthode passée par les Orientations
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque lMask_RT in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                if (lMask_RT is RT_Data_Masque_Vert_Droite
                    || lMask_RT is RT_Data_Masque_Vert_Gauche
                    || lMask_RT is RT_Data_Masque_Horizontal)
                {
                    // As in the other overload, one near mask aborts the build before any mask is
                    // converted.
                    throw new RT_Data_Exception("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
                }
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            {
                // When the guard is false, Id_Mas stays null rather than an empty array.
                lId_Mas = Prepro_RT.Convert_Data(lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection,
                    aCollect_Ori_Alpha, aCollect_Ori_Beta,
                    aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                    aE_Mode_de_calcul);
            }

            // Id_Mas is null when the input has no mask collection, matching the overload above
            // rather than the NORBEMEX variant.
            lData_Boucle_Solaire.Id_Mas = lId_Mas;

            // Recherche l'indice de l'orientation associé
            lData_Boucle_Solaire.Id_Ori = Prepro_RT.Find_Orientation(aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta,
                aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // The same ±10 % area scaling applies: A = 5.0 gives 5.5 for the increased study and
            // 4.5 for the reduced one.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
            {
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
            {
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            }
            else
            {
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;
            }

            /// <remarks>
            /// Attention, l'EPPi (fonctionnement en eau) et l'EEPi (fonctionnement en eau + elec) 
            /// de la méthode d'évaluation ne sont nécessaires que pour le calcul de déperdition <=> substitution de générateur
            /// Dans notre cas ces déperditions sont entièrement variables à l'intérieur de la ZdC, 
            /// il ne faut donc pas les calculer dans le TH-C ECS et ne pas
            /// les mettre en entrée alors qu'ils sont obligatoires en TH-S. Pour rappel: le TH-S calcule
            /// le D_fou0=EPPi+EEPi+Ddim. Attention le TH-C ECS nécessite aussi le coefficient Dfou0 mais cela
            /// n'a aucune incidence sur le résultat (poser D_fou0=0)
            /// </remarks>
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                // Certified coefficients are copied as declared; otherwise the per-type defaults
                // below apply.
                lData_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                lData_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                lData_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else // Défaut Eole
            {
                // The default table is identical to the one above: a_1 of 20, 6 or 3 with Eta 0.6
                // and a_2 0. Any unknown type throws.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 20.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 6.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 3.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    default:
                        throw new RT_Data_Exception("Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire, "Type_Capteur_Boucle_Solaire");
                }
            }

            // Both flags are true only for the single matching enum value.
            lData_Boucle_Solaire.Is_avec_echangeur = (aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur);

            lData_Boucle_Solaire.Is_regulateur_temperature = (aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Rayonnement_Solaire);

            lData_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            lData_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            lData_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            lData_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
            lData_Boucle_Solaire.Id_type = E_Generateur.Generateur_ECS_Electrique_Direct;

            // Calcul des paramètres associés à l'installation ECS
            lData_Boucle_Solaire.mCp = 84.0 * lData_Boucle_Solaire.a;
            // With a = 4.5, mCp becomes 378 and ua_hx becomes 450. The other three values are
            // fixed constants.
            lData_Boucle_Solaire.alpha_p = 0.5;
            lData_Boucle_Solaire.ua_hx = 100 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.Isr_min = 200.0;
            lData_Boucle_Solaire.delta_theta_reg = 2.0;

            // These fixed identifiers match those used by the other overload.
            lData_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            lData_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.Eau_Glycolee;
            lData_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Electricité;

            return lData_Boucle_Solaire;
        }

        // Effet Joule

        private static COMETH_Data_Generateur Create_Generateur_Generique_Electrique(RT_Data_Generateur_Effet_Joule aRT_Data_Generateur_Electrique)
        {
            // Pmax is taken in kilowatts and converted to watts, so Pmax = 3.0 gives Pn_Gen =
            // 3000. The downstream fluid is water only when the operating function is ECS and air
            // for any other function. The downstream temperature bounds are set wide, from -273 to
            // 1000.
            COMETH_Data_Generateur_Electrique lData_Generateur_Electrique = new COMETH_Data_Generateur_Electrique()
            {
                Index = aRT_Data_Generateur_Electrique.Index,
                Pn_Gen = aRT_Data_Generateur_Electrique.Pmax * 1000.0, // Passage en watt - Pmax est maximum de la gamme de puissance (hypothèse haute)
                Rdim = aRT_Data_Generateur_Electrique.Rdim,
                Id_type = E_Generateur.Generateur_Effet_Joule_Direct,
                Id_En_Gen = RT_Types_Energies.Electricité,
                Id_Fou_Gen = aRT_Data_Generateur_Electrique.Id_Fou_Gen,
                Nb_Temp_Aval = 2,
                Theta_max_av_IGen = 1000.0,
                Theta_min_av_IGen = -273.0,
                Id_Fl_Aval = aRT_Data_Generateur_Electrique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS ? E_Id_Fluide.Eau : E_Id_Fluide.Air,
            };

            // Only the heating and hot-water priorities are copied. No cooling priority is set for
            // this generator.
            lData_Generateur_Electrique.Idpriorite_Ch = aRT_Data_Generateur_Electrique.Idpriorite_Ch;
            lData_Generateur_Electrique.Idpriorite_Ecs = aRT_Data_Generateur_Electrique.Idpriorite_Ecs;

            return lData_Generateur_Electrique;
        }

        // Thermodynamique

        private static void Copy_Generateur_Thermodynamique_Algo_RT(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aData_Generateur_Thermodynamique)
        {
            // Writes into the target object supplied by the caller and returns nothing, so the
            // caller must create the target first. Fields not assigned on a given path keep their
            // earlier values.
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            // The category is cast numerically to E_Generateur, so it depends on the two enums
            // sharing numeric values.
            aData_Generateur_Thermodynamique.Id_type = (E_Generateur)aRT_Generateur_Thermodynamique.Cat_Gen;
            aData_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Electricité;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;

            // Deq always takes the class-level conventional value, whatever the input declares.
            aData_Generateur_Thermodynamique.Deq = m_Deq_Conventionnel;

            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;

            // Statut Fonctionnement Continu
            if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                // LRcontmin and CCP_LRcontmin are set only when the input declares continuous
                // compressor operation; otherwise they are left untouched. Default status uses
                // class defaults. Justified status adds m_LRContMin_Correction to LRcontmin and
                // multiplies CCP_LRcontmin by m_CcpLRContMin_Correction. Certified status copies
                // both values. Any other status throws.
                switch (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu)
                {
                    case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                        aData_Generateur_Thermodynamique.LRcontmin = Prepro_Generateur.m_LRContMin_Elec_Default;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = Prepro_Generateur.m_CCP_LRContMin_Elec_Default;
                        break;
                    case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + Prepro_Generateur.m_LRContMin_Correction;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * Prepro_Generateur.m_CcpLRContMin_Correction;
                        break;
                    case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                        break;
                    default:
                        throw new RT_Data_Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }

            // Statut Taux
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                // Under default status, heating and hot water take m_Taux_ChEcs_Default and
                // cooling takes m_Taux_Fr_Default. Any other mode leaves Taux unassigned.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    aData_Generateur_Thermodynamique.Taux = Prepro_Generateur.m_Taux_ChEcs_Default;
                }
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    aData_Generateur_Thermodynamique.Taux = Prepro_Generateur.m_Taux_Fr_Default;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                // A justified rate is scaled by the multiplicative m_Taux_Correction. A certified
                // rate is copied as is, and any unknown status throws.
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * Prepro_Generateur.m_Taux_Correction;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            }
            else
            {
                throw new RT_Data_Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Taux");
            }

            // When the declared-value flag is the default, the output is forced to on/off cycling.
            // The continuous-mode check above reads the input's own Fonctionnement_Compresseur,
            // not this output value.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree_par_defaut)
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arrêt_compresseur;
            }
            else
            {
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = (E_Fonctionnement_Compresseur)aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;
            }

            // The temperature-limit type is a numeric cast from Lim_Theta, so it depends on the
            // enums sharing values.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // For heating or cooling, Dfou0 follows emitter inertia: 32 for built-in high-inertia
            // floors or ceilings, 19 for medium inertia, 6 for low inertia and 2 for air systems.
            // Any other emitter leaves Dfou0 unassigned.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6.0;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2.0;
                }
            }

            // Hot-water mode always gets 26, whatever the emitter. Because this mode is excluded
            // from the branch above, it never overwrites an emitter-based value.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                aData_Generateur_Thermodynamique.Dfou0 = 26.0;
            }
        }


        #endregion
    }
}
