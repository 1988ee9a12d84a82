/*
 * Converts solar loop, direct Joule-effect and electric thermodynamic generator inputs into the
 * COMETH generator objects used by the engine, as part of the generator preprocessing service. All
 * three solar loop builders follow one path: reject any near mask, convert the remaining masks
 * into a fresh mask collection, and look up an orientation index from Alpha and Beta. The two
 * builders that create a new object then apply the sensitivity factor to the collector area, pick
 * certified or default collector coefficients, and set fixed defaults scaled by that area. The
 * Joule builder copies power, sizing and priorities and sets fixed limits. The thermodynamic copy
 * writes into an object supplied by the caller, checking the consistency of its part-load and
 * auxiliary values before setting the compressor mode and Dfou0.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using RT2012.Entree;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {


        ////--------------------------------------------------------------------
        ///// <summary>
        ///// Boucle solaire / Solar Loop
        ///// </summary>
        ////--------------------------------------------------------------------

        private NORBEMEX_Data_Boucle_Solaire Create_Generateur_Boucle_Solaire_Extension(
        IRT_Data_Boucle_Solaire aRT_Data_Boucle_Solaire
        , List<double> aCollect_Ori_Alpha
        , List<double> aCollect_Ori_Beta
        , E_Mode_de_calcul aE_Mode_de_calcul
        , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The argument must really be a NORBEMEX_Data_Boucle_Solaire: the as-cast yields null
            // otherwise, and the next line throws a NullReferenceException. The same object is
            // changed in place and returned, so the caller's instance and the result are one
            // reference.
            var lData_Boucle_Solaire = aRT_Data_Boucle_Solaire as NORBEMEX_Data_Boucle_Solaire;
            // A new empty collection replaces any existing one, so masks from an earlier call are
            // not kept; the mask conversion below fills this collection.
            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] laAction = null;

            // With no mask collection, both the near-mask check and the conversion are skipped,
            // and Id_Mas becomes an empty array rather than null.
            if (aRT_Data_Boucle_Solaire.Masque_Collection != null)
            {
                foreach (RT_Data_Masque lRT_Data_Masque in aRT_Data_Boucle_Solaire.Masque_Collection)
                {
                    // Near masks (right vertical, left vertical and horizontal) are refused on
                    // solar loops. The whole collection is scanned before any conversion, so one
                    // such mask anywhere stops the build before the mask collection is filled.
                    if (lRT_Data_Masque is RT_Data_Masque_Vert_Droite || lRT_Data_Masque is RT_Data_Masque_Vert_Gauche ||
                        lRT_Data_Masque is RT_Data_Masque_Horizontal)
                        throw new InputDataException
                            ("Les masques proches sont interdis sur les boucles solaires");
                }

                // The converter receives the empty collection created above, the mask list, the
                // orientation lists and the loop's own Alpha and Beta; the int array it returns is
                // stored as Id_Mas.
                laAction = new PreproRTServiceMasque().Convert_Data_Masque
              (lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha,
                aCollect_Ori_Beta, aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aE_Mode_de_calcul);
            }
            else
                laAction = new int[] { };

            lData_Boucle_Solaire.Id_Mas = laAction;
            // The orientation index comes from matching the loop's Alpha and Beta against the two
            // orientation lists; these lists must be the same ones passed to the mask conversion
            // so that mask and orientation indexes refer to one set.
            lData_Boucle_Solaire.Id_Ori = new RT2012.Extensions.Outils_Data().FindOrientation(
            aRT_Data_Boucle_Solaire.Alpha, aRT_Data_Boucle_Solaire.Beta, aCollect_Ori_Alpha,
             aCollect_Ori_Beta);
            return lData_Boucle_Solaire;
        }

        /// <summary>
        /// Cette méthode transforme une boucle solaire de type extension RT en une boucle solaire interprétable
        /// par le moteur.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(
        RT_Data_Source_Ballon_Base_Boucle_Solaire aRT_Data_Base_Generateur_Boucle_Solaire
        , List<double> aCollect_Ori_Alpha
        , List<double> aCollect_Ori_Beta
        , E_Mode_de_calcul aE_Mode_de_calcul
        , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // This overload and the one taking RT_Data_Boucle_Solaire_ProdCAD have the same body
            // except for the mCp factor (58 here, 84 there), so a change to one usually needs the
            // same change in the other.
            COMETH_Data_Boucle_Solaire lData_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();
            lData_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;
            // A fresh mask collection is created for every call, so a generator never shares masks
            // with another one.
            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] laAction = null;

            // The near-mask check runs to completion before the conversion on the next null test,
            // so an invalid mask throws with no partial conversion. Unlike the extension builder,
            // a null collection leaves Id_Mas null instead of empty.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque lRT_Data_Masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                if (lRT_Data_Masque is RT_Data_Masque_Vert_Droite || lRT_Data_Masque is RT_Data_Masque_Vert_Gauche ||
                      lRT_Data_Masque is RT_Data_Masque_Horizontal)
                    throw new InputDataException
                        ("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
                laAction = new PreproRTServiceMasque().Convert_Data_Masque
              (lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha,
                aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);

            lData_Boucle_Solaire.Id_Mas = laAction;
            lData_Boucle_Solaire.Id_Ori = new RT2012.Extensions.Outils_Data().FindOrientation(
            aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aCollect_Ori_Alpha,
             aCollect_Ori_Beta);

            // Sensibilité boucle solaire 
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            else
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;

            // Valeur certifiée ou Défaut
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire
            == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                // With certified values, Eta, a1 and a2 are taken from the input as given;
                // otherwise the collector type sets them.
                lData_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                lData_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                lData_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                // The default coefficients depend on the collector type only: Eta is 0.6 and a_2
                // is 0 for all three types, and only a_1 differs (20 for glazed, 6 for tubular, 3
                // for unglazed). An unset or unknown type throws InputDataException naming
                // Type_Capteur_Boucle_Solaire.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 20.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 6.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 3.0;
                        lData_Boucle_Solaire.a_2 = 0.0;                        
                        break;
                    default:
                        throw new InputDataException(
                            "Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire,
                            "Type_Capteur_Boucle_Solaire");
                }
            }
            // Both flags are true only for the exact enum value tested; any other value, including
            // an unset one, gives false.
            lData_Boucle_Solaire.Is_avec_echangeur =
                aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
            lData_Boucle_Solaire.Is_regulateur_temperature =
                aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Temperature;
            lData_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            lData_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            lData_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            lData_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
            //Valeurs par défaut
            lData_Boucle_Solaire.Id_type = E_Generateur.Generateur_ECS_Effet_Joule_Direct;
            // mCp and ua_hx are proportional to a, which already includes the sensitivity factor.
            // With A = 4 and an increase study, a = 4.4 gives mCp = 58 × 4.4 = 255.2 and ua_hx =
            // 440.
            lData_Boucle_Solaire.mCp = 58.0 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.alpha_p = 0.5;
            lData_Boucle_Solaire.ua_hx = 100.0 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.Isr_min = 200.0;
            lData_Boucle_Solaire.delta_theta_reg =
            aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
            // The loop is always set up as a domestic hot water generator using electricity,
            // whatever the input says about its use.
            lData_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            lData_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.Fluide;
            lData_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Electricite;
            return lData_Boucle_Solaire;
        }

        /// <summary>
        /// Cette méthode transforme une boucle solaire calcule carnet de santé en une boucle solaire interprétable
        /// par le moteur.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Boucle_Solaire(
        RT_Data_Boucle_Solaire_ProdCAD aRT_Data_Base_Generateur_Boucle_Solaire
        , List<double> aCollect_Ori_Alpha
        , List<double> aCollect_Ori_Beta
        , E_Mode_de_calcul aE_Mode_de_calcul
        , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Same steps as the overload for RT_Data_Source_Ballon_Base_Boucle_Solaire; only the
            // mCp factor below differs.
            COMETH_Data_Boucle_Solaire lData_Boucle_Solaire = new COMETH_Data_Boucle_Solaire();
            lData_Boucle_Solaire.Index = aRT_Data_Base_Generateur_Boucle_Solaire.Index;
            lData_Boucle_Solaire.COMETH_Masque_Collection = new COMETH_Data_Masque_Collection();
            int[] laAction = null;

            // The near-mask scan completes before any conversion; a null collection skips both
            // steps and leaves Id_Mas null.
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
            foreach (RT_Data_Masque lRT_Data_Masque in aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection)
            {
                if (lRT_Data_Masque is RT_Data_Masque_Vert_Droite || lRT_Data_Masque is RT_Data_Masque_Vert_Gauche ||
                      lRT_Data_Masque is RT_Data_Masque_Horizontal)
                    throw new InputDataException
                        ("Les masques proches sont interdis sur les boucles solaires", aRT_Data_Base_Generateur_Boucle_Solaire);
            }

            if (aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection != null)
                laAction = new PreproRTServiceMasque().Convert_Data_Masque
              (lData_Boucle_Solaire.COMETH_Masque_Collection, aRT_Data_Base_Generateur_Boucle_Solaire.Masque_Collection, aCollect_Ori_Alpha,
                aCollect_Ori_Beta, aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aE_Mode_de_calcul);

            lData_Boucle_Solaire.Id_Mas = laAction;
            lData_Boucle_Solaire.Id_Ori = new RT2012.Extensions.Outils_Data().FindOrientation(
            aRT_Data_Base_Generateur_Boucle_Solaire.Alpha, aRT_Data_Base_Generateur_Boucle_Solaire.Beta, aCollect_Ori_Alpha,
             aCollect_Ori_Beta);

            // Sensibilité boucle solaire 
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Aug)
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 1.1;
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Surf_Capteur_Sol_Dim)
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A * 0.9;
            else
                lData_Boucle_Solaire.a = aRT_Data_Base_Generateur_Boucle_Solaire.A;

            // Valeur certifiée ou Défaut
            if (aRT_Data_Base_Generateur_Boucle_Solaire.Valeur_Certifiee_Defaut_Boucle_Solaire
            == E_Valeur_Certifiee_Defaut_Boucle_Solaire.Valeur_Certifiee_Boucle_Solaire)
            {
                lData_Boucle_Solaire.Eta = aRT_Data_Base_Generateur_Boucle_Solaire.Eta;
                lData_Boucle_Solaire.a_1 = aRT_Data_Base_Generateur_Boucle_Solaire.a1;
                lData_Boucle_Solaire.a_2 = aRT_Data_Base_Generateur_Boucle_Solaire.a2;
            }
            else
            {
                // Default coefficients by collector type: Eta 0.6 and a_2 0 in every case, with
                // a_1 of 20, 6 or 3. Any other type throws.
                switch (aRT_Data_Base_Generateur_Boucle_Solaire.Type_Capteur_Boucle_Solaire)
                {
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 20.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Tubulaire:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 6.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    case E_Type_Capteur_Boucle_Solaire.Capteur_Non_Vitre:
                        lData_Boucle_Solaire.Eta = 0.6;
                        lData_Boucle_Solaire.a_1 = 3.0;
                        lData_Boucle_Solaire.a_2 = 0.0;
                        break;
                    default:
                        throw new InputDataException(
                            "Le type de capteur solaire n'est pas renseigné", aRT_Data_Base_Generateur_Boucle_Solaire,
                            "Type_Capteur_Boucle_Solaire");
                }
            }
            lData_Boucle_Solaire.Is_avec_echangeur =
                aRT_Data_Base_Generateur_Boucle_Solaire.Is_avec_echangeur == E_Presence_Echangeur.Avec_Echangeur;
            lData_Boucle_Solaire.Is_regulateur_temperature =
                aRT_Data_Base_Generateur_Boucle_Solaire.Mode_Regul_BS == E_Mode_Regulation_Boucle_Solaire.Regulation_Temperature;
            lData_Boucle_Solaire.k_theta = aRT_Data_Base_Generateur_Boucle_Solaire.K_theta;
            lData_Boucle_Solaire.p_np = aRT_Data_Base_Generateur_Boucle_Solaire.P_np;
            lData_Boucle_Solaire.ua_te = aRT_Data_Base_Generateur_Boucle_Solaire.UA_te;
            lData_Boucle_Solaire.ua_ti = aRT_Data_Base_Generateur_Boucle_Solaire.UA_ti;
            //Valeurs par défaut
            lData_Boucle_Solaire.Id_type = E_Generateur.Generateur_ECS_Effet_Joule_Direct;
            // With a = 4.4, mCp = 84 × 4.4 = 369.6, compared with 255.2 from the other overload;
            // ua_hx is still 100 × a.
            lData_Boucle_Solaire.mCp = 84.0 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.alpha_p = 0.5;
            lData_Boucle_Solaire.ua_hx = 100.0 * lData_Boucle_Solaire.a;
            lData_Boucle_Solaire.Isr_min = 200.0;
            lData_Boucle_Solaire.delta_theta_reg =
            aRT_Data_Base_Generateur_Boucle_Solaire.delta_theta_reg;
            lData_Boucle_Solaire.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
            lData_Boucle_Solaire.Id_Fl_Aval = E_Id_Fluide.Fluide;
            lData_Boucle_Solaire.Id_En_Gen = RT_Types_Energies.Electricite;
            return lData_Boucle_Solaire;
        }


        //--------------------------------------------------------------------
        /// <summary>
        /// Générateurs à effet joules génériques
        /// </summary>
        //--------------------------------------------------------------------

        /// <summary>
        /// Cette méthode transforme un générateur à effet joule en générateur à effet joule interprétable
        /// par le moteur.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Generique_Electrique(
            RT_Data_Generateur_Effet_Joule aRT_Data_Generateur_Electrique)
        {
            // A new engine object is built from the input's name, power, sizing, priorities and
            // service type. Apart from those, every Joule generator gets the same fixed type,
            // energy, limits and temperature count.
            COMETH_Data_Generateur_Electrique lData_Generateur_Electrique = new COMETH_Data_Generateur_Electrique();
            lData_Generateur_Electrique.Index = aRT_Data_Generateur_Electrique.Index;
            lData_Generateur_Electrique.Name = aRT_Data_Generateur_Electrique.Name;
            // Pmax is given in kW and scaled by 1000 for Pn_Gen, so 2.5 becomes 2500.
            lData_Generateur_Electrique.Pn_Gen = aRT_Data_Generateur_Electrique.Pmax * 1000; // Pmax en KW
            lData_Generateur_Electrique.Rdim = aRT_Data_Generateur_Electrique.Rdim;
            lData_Generateur_Electrique.Id_type = E_Generateur.Generateur_Effet_Joule_Direct;
            lData_Generateur_Electrique.Id_En_Gen = RT_Types_Energies.Electricite;
            // The service type is converted by its numeric value, so the two enums must keep
            // matching underlying values for each service.
            lData_Generateur_Electrique.Id_Fou_Gen = (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)aRT_Data_Generateur_Electrique.Id_Fou_Gen;
            // These limits and the temperature count are fixed for every Joule generator and are
            // not read from the input.
            lData_Generateur_Electrique.Nb_Temp_Aval = 2;
            lData_Generateur_Electrique.Theta_max_av_IGen = 1000;
            lData_Generateur_Electrique.Theta_min_av_IGen = -273;
            // Domestic hot water generators feed water downstream; heating and any other service
            // feed air.
            lData_Generateur_Electrique.Id_Fl_Aval = lData_Generateur_Electrique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS ? E_Id_Fluide.Eau : E_Id_Fluide.Air;
            lData_Generateur_Electrique.Idpriorite_Ch = aRT_Data_Generateur_Electrique.Idpriorite_Ch;
            lData_Generateur_Electrique.Idpriorite_Ecs = aRT_Data_Generateur_Electrique.Idpriorite_Ecs;
            return lData_Generateur_Electrique;
        }


        //--------------------------------------------------------------------
        /// <summary>
        /// Générateurs thermodynamiques
        /// </summary>
        //--------------------------------------------------------------------

        private void Copy_Generateur_Thermodynamique_Algo_RT(
            RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique,
            COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aData_Generateur_Thermodynamique)
        {
            // Fills an engine object supplied by the caller rather than creating one, so fields
            // that no branch below writes keep whatever the object already holds.
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.Cat_Gen;
            aData_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Electricite;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            // Deq comes from a field of this service, not from the generator input, so every
            // thermodynamic generator copied here gets the same value.
            aData_Generateur_Thermodynamique.Deq = m_Deq_Conventionnel;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;
            // Param2 : Test des paramètres point de charge
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            // LRcontmin and CCP_LRcontmin are set here only when the generator uses default values
            // and runs its compressor continuously; in other cases they keep the values already on
            // the target object.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur
                    == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
                {
                    if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                    {
                        // Default status takes the service's default electric part-load values.
                        aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_Elec_Default;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_Elec_Default;
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu ==
                             E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                    {
                        // Justified values are corrected: LRcontmin is shifted by an additive
                        // correction and CCP_LRcontmin scaled by a multiplicative one, both held
                        // in fields of this service.
                        aData_Generateur_Thermodynamique.LRcontmin =
                            aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_Correction;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin =
                            aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_Correction;
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu ==
                             E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                    {
                        // Certified values are copied as given. Any status other than default,
                        // justified or certified throws.
                        aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                    }
                    else
                        throw new InputDataException(
                            "La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2",
                            aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }

            // A default Taux depends on the mode: heating and domestic hot water share one
            // default, cooling has its own, and any other mode leaves Taux unset. Justified Taux
            // is scaled by a correction factor, certified Taux is copied, and any other status
            // throws.
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage ||
                    aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    aData_Generateur_Thermodynamique.Taux = m_Taux_ChEcs_Default;
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                    aData_Generateur_Thermodynamique.Taux = m_Taux_Fr_Default;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * m_Taux_Correction;
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            else
                throw new InputDataException(
                    "La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2",
                    aRT_Generateur_Thermodynamique, "Statut_Taux");

            // This consistency check reads LRcontmin, CCP_LRcontmin and Taux from the target
            // object, so it must run after both blocks above have written them.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                double Lcc;
                // Lcc = 0.3 × LRcontmin − CCP_LRcontmin × Taux. For example LRcontmin 0.5,
                // CCP_LRcontmin 0.9 and Taux 0.02 give 0.15 − 0.018 = 0.132, which passes; a
                // negative result throws.
                Lcc = (aData_Generateur_Thermodynamique.LRcontmin) * (0.3) -
                      aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux;

                if (Lcc < 0)
                {
                    throw new InputDataException(
                        "Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.",
                        aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");
                }
            }
            else if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                if (aData_Generateur_Thermodynamique.Taux > 0.1)
                {
                    throw new InputDataException(
                        "Générateur thermodynamique à compression électrique : la part de puissance des auxiliaires dans la puissance totale, Taux, ne peut pas excéder 0,1. Contrôler votre saisie.",
                        aRT_Generateur_Thermodynamique, "Taux");
                }
            }

            // Si on fait un calcul défaut alors la machine est forcément en marche continue
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur =
                    E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur;
            else
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur =
                    aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;

            // The limit type is converted by its numeric value, so both enums must keep the same
            // underlying values.
            aData_Generateur_Thermodynamique.Type_Lim_T = (RT2012.Extensions.E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            // For heating and cooling, Dfou0 depends on the emitter type: medium-inertia radiators
            // or ceilings give 32, and high-inertia floors or ceilings built into the structure
            // give 19. Other emitter types leave Dfou0 as it is. Domestic hot water always gets
            // 26, and every other mode leaves Dfou0 unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage ||
                aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                    aData_Generateur_Thermodynamique.Dfou0 = 32.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                    aData_Generateur_Thermodynamique.Dfou0 = 19.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                    aData_Generateur_Thermodynamique.Dfou0 = 6.0;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                    aData_Generateur_Thermodynamique.Dfou0 = 2.0;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                aData_Generateur_Thermodynamique.Dfou0 = 26.0;
        }
    }
}
