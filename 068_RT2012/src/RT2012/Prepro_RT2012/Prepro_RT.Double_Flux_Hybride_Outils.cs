using System;
using System.Collections.Generic;
using RT2012.Extensions;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RT2012.Entree.Bat;
using COMETH.Data.Entree.Ven;
using RT2012.Typologie;
using COMETH.Data.Entree;
using RT2012.Entree.Ven;
using RT2012.Entree.Eex;
using RT2012.Simu;
using RT2012.Constantes;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Contient essentiellement des méthodes statiques qui permettent de convertir les données RT2012 en données Cometh
    /// </summary>
    internal static partial class Prepro_RT
    {
        /// <summary>
        /// Convertit les données d'une ventilation mécanique RT en données pour Cometh
        /// </summary>
        /// <param name="a_RT_Data_Ven_Meca">Données de la ventilation mécanique à convertir</param>
        /// <param name="aTypologie_Base">Branche de typologie dans laquelle est la ventilation mécanique (réupération évenutelle sur les pertes d'énergnies)</param>
        /// <returns>Données de la ventilation mécanique transformées</returns>
        internal static COMETH_Data_Ventilation_Mecanique Convert_Data(IRT_Data_Double_Flux a_RT_Data_Ven_Meca,
                                                                       Typologie_Base aTypologie_Base,
                                                                       E_Mode_de_calcul a_Mode,
                                                                       E_Type_Etude_Sensibilite aType_Etude_Sensibilite,
                                                                       RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection,
                                                                       COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            COMETH_Data_Ventilation_Mecanique aVM;
            aVM = new COMETH_Data_VMC_Double_Flux();

            //Epsilon
            double[] aCorrection_Epsilon_Certif_Echangeur = new double[] { 0.8, 0.9, 1 };

            // The certification class cast to int indexes the correction array {0.8, 0.9, 1}, so
            // 0.85 with the 0.9 factor gives 0.765. The steps run in a fixed order: certification
            // factor, then the 0.5 cap for non-certified exchangers, then the sensitivity factor,
            // then the clip to 1. Reordering them changes the result. For example, 0.9 with the
            // 1.15 factor gives 1.035, which is then clipped to 1.
            aVM.Index = ((IRT_Data_Ventilation_Mecanique)a_RT_Data_Ven_Meca).Index;
            ((COMETH_Data_VMC_Double_Flux)aVM).Epsilon = a_RT_Data_Ven_Meca.Epsilon * aCorrection_Epsilon_Certif_Echangeur[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

            //Si non certifié, correction Epsilon = 0.5
            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.NonCertifie)
            {
                // The 0.5 cap is applied before the sensitivity factor, so in
                // Impact_Ventilation_Amelio a non-certified exchanger can still reach 0.5 * 1.15 =
                // 0.575.
                double aValeur_Defaut_Epsilon = 0.50;
                ((COMETH_Data_VMC_Double_Flux)aVM).Epsilon = Math.Min(((COMETH_Data_VMC_Double_Flux)aVM).Epsilon, aValeur_Defaut_Epsilon);
            }

            //Si on est en mode Etude de sensibilité, on applique les facteurs obligatoires correspondant
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
            {
                ((COMETH_Data_VMC_Double_Flux)aVM).Epsilon *= 1.15;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
            {
                ((COMETH_Data_VMC_Double_Flux)aVM).Epsilon *= 0.85;
            }

            //Si Epsilon est > 1 on le fixe à 1
            if (((COMETH_Data_VMC_Double_Flux)aVM).Epsilon > 1)
            {
                ((COMETH_Data_VMC_Double_Flux)aVM).Epsilon = 1;
            }


            /////////////////////////////////////////////
            ((COMETH_Data_VMC_Double_Flux)aVM).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
            
            //COMETH a besoin d'un booléen
            ((COMETH_Data_VMC_Double_Flux)aVM).Is_ByPass = (a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui);
            
            ((COMETH_Data_VMC_Double_Flux)aVM).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
            ((COMETH_Data_VMC_Double_Flux)aVM).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
            ((COMETH_Data_VMC_Double_Flux)aVM).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
            ((COMETH_Data_VMC_Double_Flux)aVM).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
            ((COMETH_Data_VMC_Double_Flux)aVM).Id_Puits_Climatique = ((IRT_Data_Ventilation_Mecanique)a_RT_Data_Ven_Meca).Id_Puits_Climatique;
            ((COMETH_Data_VMC_Double_Flux)aVM).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
            ((COMETH_Data_VMC_Double_Flux)aVM).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
            ((COMETH_Data_VMC_Double_Flux)aVM).UA = a_RT_Data_Ven_Meca.UA;

            //Puissance de ventilation
            if (!(aTypologie_Base is Typologie_Residentiel))
            {
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
            }
            else
            {
                double aNb_Heure = 168;//24*7
                double[] aNb_Heure_Point_Par_Regul = new double[] { 14, 7 }; 

                // The peak hours start from the first duct entry, so aBouche_Conduit_Collection
                // must hold at least one entry in the residential case. Type_Regul_Res cast to int
                // indexes the array above: index 0 gives 14 h and index 1 gives 7 h per week. The
                // loop keeps the largest value across all entries.
                double aNb_Heures_Pointe_Regul = aNb_Heure_Point_Par_Regul[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];

                foreach (RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aBouche_Conduit_Collection)
                {
                    // Worked example of the weighting below: with Pvent_pointe_rep = 60,
                    // Pvent_base_rep = 30 and 14 peak hours, the result is (60*14 + 30*154)/168 =
                    // 5460/168 = 32.5. The occupied value is set equal to the unoccupied one.
                    aNb_Heures_Pointe_Regul = Math.Max(aNb_Heure_Point_Par_Regul[(int)aRT_Data_Bouche_Conduit.Type_Regul_Res], aNb_Heures_Pointe_Regul);
                }

                ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * aNb_Heures_Pointe_Regul + a_RT_Data_Ven_Meca.Pvent_base_rep * (aNb_Heure - aNb_Heures_Pointe_Regul)) / aNb_Heure;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventocc_rep = ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_rep;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * aNb_Heures_Pointe_Regul + a_RT_Data_Ven_Meca.Pvent_base_souf * (aNb_Heure - aNb_Heures_Pointe_Regul)) / aNb_Heure;
                ((COMETH_Data_VMC_Double_Flux)aVM).Pventocc_souf = ((COMETH_Data_VMC_Double_Flux)aVM).Pventinocc_souf;
            }

            //Rafraicssement     
            aVM.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Raf_noc;
            // CopyTo needs the destination arrays of aVM to exist already and to be at least as
            // long as the sources.
            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(aVM.Param_Rafnoc_Ete, 0);
            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(aVM.Param_Rafnoc_MiSaison, 0);

            // Night-cooling fan powers are copied unchanged for every typology, unlike the
            // occupied and unoccupied powers above.
            aVM.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
            aVM.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            // The returned object is always a COMETH_Data_VMC_Double_Flux.
            return aVM;
        }

        /// <summary>
        /// Convertit les données d'une ventilation mécanique RT (hors assistance) en données pour Cometh
        /// </summary>
        /// <param name="a_RT_Data_Ventilation_Mecanique">Données de la ventilation mécanique à convertir</param>
        /// <param name="aTypologie_Base">Branche de typologie dans laquelle est la ventilation mécanique (réupération évenutelle sur les pertes d'énergnies)</param>
        /// <returns>Données de la ventilation mécanique transformées</returns>
        internal static COMETH_Data_Ventilation_Naturelle_Hybride Convert_Data(RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique,
                                                                               RT_Data_Zone aRT_Data_Zone,
                                                                               Typologie_Base aTypologie_Base,
                                                                               double aHauteurZone)
        {
            COMETH_Data_Ventilation_Naturelle_Hybride aData_Ventilation_Naturelle_Hybride = new COMETH_Data_Ventilation_Naturelle_Hybride();

            List<COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb> aNat_Ventilee_List = new List<COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb>(0);

            foreach (RT_Data_Groupe aRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
            {
                //on stock le contenu de la collection 
                foreach (RT_Data_Ventilation_Naturelle_Hybride aRT_Data_Ventilation_Naturelle_Hybride in aRT_Data_Groupe.Ventilation_Naturelle_Hybride_Collection)
                {
                    if (aRT_Data_Ventilation_Naturelle_Hybride.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
                    {
                        // Only conduits whose Id_Systeme_Mecanique matches this system's Index
                        // become conduits of the result.
                        aData_Ventilation_Naturelle_Hybride.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(Convert_Data(aRT_Data_Ventilation_Naturelle_Hybride,
                                                                                                                              a_RT_Data_Ventilation_Mecanique,
                                                                                                                              aTypologie_Base,
                                                                                                                              aRT_Data_Groupe.Index,
                                                                                                                              aHauteurZone));

                        // Only the ventilations linked to this mechanical system give their type,
                        // so the mixing check below covers this system alone.
                        aNat_Ventilee_List.Add((COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb)aRT_Data_Ventilation_Naturelle_Hybride.id_type_vent);
                    }
                }

            }

            //On vérifie qu'il n'y a pas de melanges entres les ventilations hybrides assistée et non assitée -> pour les besoins de cometh
            foreach (COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Ventilation_NatHyb aELe_Type_Ventilation_NatHyb in aNat_Ventilee_List)
            {
                // All types must equal the first entry, so a single mismatch on this system
                // throws.
                if (aELe_Type_Ventilation_NatHyb != aNat_Ventilee_List[0])
                {
                    throw new RT_Data_Exception("Des ventilations naturelles assistées et non assistée sont raccordées à la même ventilation mécanique. Ceci est impossible, elles doivent toutes être du même type",
                                                a_RT_Data_Ventilation_Mecanique);
                }
            }
            // Element 0 is read only when at least one ventilation is linked to this system.
            if (aNat_Ventilee_List.Count > 0)
                aData_Ventilation_Naturelle_Hybride.id_type_vent = aNat_Ventilee_List[0];

            //On dimensionne les variables
            aData_Ventilation_Naturelle_Hybride.DimArrays(a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length, a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length);

            //On copie les tableau frontalière
            a_RT_Data_Ventilation_Mecanique.V_vent_reg.CopyTo(aData_Ventilation_Naturelle_Hybride.V_vent_reg, 0);
            // DimArrays runs first, so the destination arrays have the same lengths as the sources
            // for CopyTo and Array.Copy.
            a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.CopyTo(aData_Ventilation_Naturelle_Hybride.Theta_ext_reg, 0);

            //Matrice de puissance du ventilateur
            Array.Copy(a_RT_Data_Ventilation_Mecanique.Pvent, aData_Ventilation_Naturelle_Hybride.Pvent, a_RT_Data_Ventilation_Mecanique.Pvent.Length);

            //Puissance de ventilation
            aData_Ventilation_Naturelle_Hybride.Pvent_pointe = a_RT_Data_Ventilation_Mecanique.Pvent_pointe;

            //Théta_hyb et V_vent_hyb
            aData_Ventilation_Naturelle_Hybride.Theta_hyb = a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[0];
            // Theta_hyb and V_vent_hyb take the first element of each vector. For hybrid conduits
            // already converted above, V_vent_reg is non-increasing and Theta_ext_reg
            // non-decreasing, so these are the highest wind speed and the lowest temperature.
            aData_Ventilation_Naturelle_Hybride.V_vent_hyb = a_RT_Data_Ventilation_Mecanique.V_vent_reg[0];

            //H_gd
            if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
            {
                a_RT_Data_Ventilation_Mecanique.H_gd.CopyTo(aData_Ventilation_Naturelle_Hybride.H_gd, 0);
            }
            else if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.OuverturesBaies)
            {
                if (aTypologie_Base is Typologie_Maison_Individuelle)
                {
                    // Fixed four-value H_gd for single-family houses; other typologies use 11, 13,
                    // 18, 20.
                    aData_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
                    aData_Ventilation_Naturelle_Hybride.H_gd[1] = 12;
                    aData_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
                    aData_Ventilation_Naturelle_Hybride.H_gd[3] = 19;
                }
                else
                {
                    aData_Ventilation_Naturelle_Hybride.H_gd[0] = 11;
                    aData_Ventilation_Naturelle_Hybride.H_gd[1] = 13;
                    aData_Ventilation_Naturelle_Hybride.H_gd[2] = 18;
                    aData_Ventilation_Naturelle_Hybride.H_gd[3] = 20;
                }
            }
            else
            {
                // Any origin other than Avis_Technique or OuverturesBaies is rejected.
                throw new RT_Data_Exception("Origine horaire de la gestion de l'assistance mécanique inconnue", a_RT_Data_Ventilation_Mecanique, "Origine_Horaire");
            }


            return aData_Ventilation_Naturelle_Hybride;
        }
		
		/// <summary>
        /// Convertit les données d'une ventilation naturelle hybride RT en données pour Cometh 
        /// </summary>
        /// <param name="a_RT_Data_Ventilation_Naturelle_Hybride">Données d'entrées</param>
        /// <param name="a_RT_Data_Ventilation_Mecanique">Ventilation mécanique générique associée à la ventilation naturelle hybride</param> 
        /// <returns>Données formattées pour Cometh</returns>
        internal static COMETH_Data_Conduit_Ventilation_Naturelle_Hybride Convert_Data(RT_Data_Ventilation_Naturelle_Hybride a_RT_Data_Ventilation_Naturelle_Hybride,
                                                                                       RT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique,
                                                                                       Typologie_Base aTypologie_Base, 
                                                                                       int aGroupe_Index,
                                                                                       double aHauteurZone)
        {
            //COMETH a besoin de ça
            if (!(aTypologie_Base is Typologie_Residentiel))
            {
                // Only residential typologies reach the conversion; any other typology is rejected
                // before the object is built.
                throw new RT_Data_Exception("Il n'est pas possible d'avoir des ventilations naturelles dans une typologie autre que résidentielle (maison individuelle ou logement collectif",
                                            a_RT_Data_Ventilation_Naturelle_Hybride);
            }

            COMETH_Data_Conduit_Ventilation_Naturelle_Hybride aData_Ventilation_Naturelle_Hybride = new COMETH_Data_Conduit_Ventilation_Naturelle_Hybride();
            int aNb_Heures_Ouverture;

            if (aTypologie_Base is Typologie_Maison_Individuelle)
            {
                // Weekly opening hours: 14 for single-family houses, 28 for other residential
                // typologies. They weight the peak value against the base value over 168 hours.
                aNb_Heures_Ouverture = 14;
            }
            else
            {
                aNb_Heures_Ouverture = 28;
            }

            aData_Ventilation_Naturelle_Hybride.Groupe_Index = aGroupe_Index;

            //Pression de référence à mettre sur la 20 Pa et non a 4Pa comme sur RT
            double a_dP_ref = 0;
            a_dP_ref = 20;

            // The 20 Pa reference also feeds the leakage flows, raised to the power 0.667, and the
            // vent flow, raised to 0.5.
            aData_Ventilation_Naturelle_Hybride.dP_ref = a_dP_ref;

            // Données relatives aux fuites
            aData_Ventilation_Naturelle_Hybride.A_cond = a_RT_Data_Ventilation_Naturelle_Hybride.A_cond;
            aData_Ventilation_Naturelle_Hybride.Nid = a_RT_Data_Ventilation_Naturelle_Hybride.Nid;

            a_RT_Data_Ventilation_Naturelle_Hybride.dP_bea.CopyTo(aData_Ventilation_Naturelle_Hybride.dP_bea, 0);

            for (int i = 0; i < a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea.Length; i++)
            {
                // Division by 3600 turns a per-hour flow into a per-second flow, the same factor
                // used in Qv_rep_dep_ven_hyb.
                aData_Ventilation_Naturelle_Hybride.Qv_bea[i] = a_RT_Data_Ventilation_Naturelle_Hybride.Qv_bea[i] / 3600.0;
            }

            aData_Ventilation_Naturelle_Hybride.Ratfuite_vc = a_RT_Data_Ventilation_Naturelle_Hybride.Ratfuite_vc;

            //Données relatives aux deperditions
            aData_Ventilation_Naturelle_Hybride.Crdbnr = 1;

            // Cdep cast to int indexes this table for the non-ATec cases.
            // Composant_ATec_ou_equivalent takes Cdep_Value instead.
            double[] aTab_Ventil_Deperdition = new double[] { 1.25, 1.1 };
            // Classe_Etancheite cast to int indexes these four values, each written as a multiple
            // of 10^-3, e.g. 0.027e-3 = 2.7e-5.
            double[] aTab_Etancheite = new double[] { 0.027 * Math.Pow(10, -3), 0.009 * Math.Pow(10, -3), 0.003 * Math.Pow(10, -3), 0.0675 * Math.Pow(10, -3) };

            double aCdep;
            if (a_RT_Data_Ventilation_Naturelle_Hybride.Cdep == E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
            {
                aCdep = a_RT_Data_Ventilation_Naturelle_Hybride.Cdep_Value;
            }
            else
            {
                aCdep = aTab_Ventil_Deperdition[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Cdep];
            }

            double aKRES = aTab_Etancheite[(int)a_RT_Data_Ventilation_Naturelle_Hybride.Classe_Etancheite];

            aData_Ventilation_Naturelle_Hybride.Cdep = aCdep;
            aData_Ventilation_Naturelle_Hybride.Kres = aKRES;

            //données relatives aux bouches et extractions
            aData_Ventilation_Naturelle_Hybride.id_type_bouche = (COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride.E_Type_Bouche_Extraction)a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche;

            //données relatives aux conduits
            aData_Ventilation_Naturelle_Hybride.Lambda_cond = 0.05;
            aData_Ventilation_Naturelle_Hybride.X_coud = 1.15;

            // Starts at 1 so each speed is compared with the previous one. An empty or
            // single-element array passes.
            for (int i = 1; i < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.Length; i++)
            {
                if (a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i] < a_RT_Data_Ventilation_Naturelle_Hybride.v_cond[i - 1])
                {
                    throw new RT_Data_Exception("Le tableau des vitesses d'air dans le conduit n'est pas valide car il n'est pas strictement croissant",
                                                a_RT_Data_Ventilation_Naturelle_Hybride,
                                                "v_cond");
                }
            }

            a_RT_Data_Ventilation_Naturelle_Hybride.v_cond.CopyTo(aData_Ventilation_Naturelle_Hybride.v_cond, 0);
            a_RT_Data_Ventilation_Naturelle_Hybride.C_extr.CopyTo(aData_Ventilation_Naturelle_Hybride.C_extr, 0);

            // Données externes
            aData_Ventilation_Naturelle_Hybride.V_vent_ref = 8;
            aData_Ventilation_Naturelle_Hybride.Epsilon_Extr = a_RT_Data_Ventilation_Naturelle_Hybride.Epsilon_Extr;

            //Si le batiment n'est pas un hebergement et la hauteur de zone est suffisante on mets le bas de moteur à hauteur de zone +2, sinon on se base sur la hauteur du conduit
            if (aHauteurZone > 3 && GetIHeberg(aTypologie_Base) != 1)
            {
                // GetIHeberg is evaluated only when aHauteurZone > 3, because && short-circuits.
                // Its write to I_Hebergement therefore only happens in that case.
                aData_Ventilation_Naturelle_Hybride.h_mot = aHauteurZone + 2;
            }
            else
            {
                // The motor base is placed 2 above the conduit height, e.g. h_cond 9 gives h_mot
                // 11.
                aData_Ventilation_Naturelle_Hybride.h_mot = a_RT_Data_Ventilation_Naturelle_Hybride.h_cond + 2;
            }

            // Si la ventilation est hybride :
            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Hybride)
            {
                // A null mechanical system is rejected only for the hybrid type. The other types
                // run without it.
                if (a_RT_Data_Ventilation_Mecanique == null)
                {
                    throw new RT_Data_Exception("Vous avez oublié de spécifier la assistance mécanique associée à votre ventilation hybride",
                                                a_RT_Data_Ventilation_Naturelle_Hybride,
                                                "Id_Systeme_Mecanique");
                }

                if (a_RT_Data_Ventilation_Mecanique.Origine_Horaire == E_Origine_Horaires_Ven_Hyb.Avis_Technique)
                {
                    // With an Avis_Technique origin, Dugd replaces the 14 or 28 default hours for
                    // both Qv_rep_dep_ven_hyb and A_bouche_eq. Worked example for
                    // Qv_rep_dep_ven_hyb, with 14 h, qspec pointe 90, base 30 and Cdep 1.25:
                    // -1.25*(14*90 + 154*30)/(168*3600) = -1.25*5880/604800 ≈ -0.01215. The result
                    // carries a negative sign, as does Qv_rep_fuite_ven_hyb.
                    aNb_Heures_Ouverture = a_RT_Data_Ventilation_Mecanique.Dugd;
                }

                //Normalement inutile de vérifier que les dim sont ok pour Avis Technique/BaseData.xsd, par contre
                //on le fait quant même pour les Origines_Horaires = Autre, car on vérifie que les vecteur frontaliers
                //sont non nuls et croissant/décroissant
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length < 1)
                {
                    throw new RT_Data_Exception("Le vecteur des vitesses de vent doit possèder au moins une valeur",
                                       a_RT_Data_Ventilation_Mecanique,
                                       "V_vent_reg");
                }

                // Combined with the non-increasing check below, checking only the last element is
                // enough: it is the smallest value, so no element is negative.
                if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length - 1] < 0)
                {
                    throw new RT_Data_Exception("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il y a des valeurs négatives",
                                       a_RT_Data_Ventilation_Mecanique,
                                       "V_vent_reg");
                }

                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length; i++)
                {
                    if (a_RT_Data_Ventilation_Mecanique.V_vent_reg[i] > a_RT_Data_Ventilation_Mecanique.V_vent_reg[i - 1])
                    {
                        throw new RT_Data_Exception("Le vecteur des vitesses de vent prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas décroissant",
                                           a_RT_Data_Ventilation_Mecanique,
                                           "V_vent_reg");
                    }
                }

                if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length < 1)
                {
                    throw new RT_Data_Exception("Le vecteur des températures extérieures doit possèder au moins une valeur",
                                      a_RT_Data_Ventilation_Mecanique,
                                      "Theta_ext_reg");
                }

                for (int i = 1; i < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length; i++)
                {

                    if (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i] < a_RT_Data_Ventilation_Mecanique.Theta_ext_reg[i - 1])
                    {
                        throw new RT_Data_Exception("Le vecteur des températures extérieures prises en compte pour le basculement de la ventilation hybride n'est pas valide car il n'est pas croissant",
                                          a_RT_Data_Ventilation_Mecanique,
                                          "Theta_ext_reg");
                    }
                }

                // Pvent rows follow V_vent_reg and columns follow Theta_ext_reg. The hybrid
                // conversion relies on this shape when it copies Pvent and reads the first element
                // of each vector.
                if ((a_RT_Data_Ventilation_Mecanique.V_vent_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(0)) ||
                    (a_RT_Data_Ventilation_Mecanique.Theta_ext_reg.Length != a_RT_Data_Ventilation_Mecanique.Pvent.GetLength(1)))
                {
                    throw new RT_Data_Exception("La matrice de puissance de l'assistance mécanique de ventilation n'a pas la bonne dimension",
                                                a_RT_Data_Ventilation_Mecanique,
                                                "Pvent");
                }

                // D'apres les CT :
                // Qv_rep_dep_ven_hyb = ( qvent_rep_pointe.Nb_Heures_Pointe_semaine + qvent_rep_conv_base.(168 - Nb_Heures_Pointe_semaine ) ) / 168

                //PARAMETRES SPECIFIQUES
                aData_Ventilation_Naturelle_Hybride.Qv_rep_dep_ven_hyb = -aCdep * (aNb_Heures_Ouverture * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_pointe + (168 - aNb_Heures_Ouverture) * a_RT_Data_Ventilation_Naturelle_Hybride.qspec_rep_conv_base) / (168 * 3600);

                //Debit de fuite equivalent a un debit de fuite de referece à 20pa
                aData_Ventilation_Naturelle_Hybride.Qv_rep_fuite_ven_hyb = -a_RT_Data_Ventilation_Naturelle_Hybride.Nid * aKRES * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(a_dP_ref, 0.667);
            }

            if (a_RT_Data_Ventilation_Naturelle_Hybride.id_type_bouche == E_Type_Bouche_Extraction.Bouche_Fixe)
            {
                // 1/1680000 equals 1/(168 × 10 000). It averages the section over the 168 hours of
                // a week, then divides by a further 10 000. Example: 14 h, A_sect_pointe 100,
                // A_sect_base 50 gives (1400 + 7700)/1680000 ≈ 0.005417.
                double b2 = 1d / 1680000;
                aData_Ventilation_Naturelle_Hybride.A_bouche_eq = (aNb_Heures_Ouverture * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_pointe + (168 - aNb_Heures_Ouverture) * a_RT_Data_Ventilation_Naturelle_Hybride.A_sect_base) * b2;

                //Debit de fuite équivalent à un debit de fuite de réference de 20Pa
                aData_Ventilation_Naturelle_Hybride.Qv_fuites_Pref = aKRES * a_RT_Data_Ventilation_Naturelle_Hybride.A_cond * Math.Pow(a_dP_ref, 0.667);

                //Debit de bouche affecté par les fuites  
                aData_Ventilation_Naturelle_Hybride.Qv_bouche_Pref = RT_Constantes.m_Cd * aData_Ventilation_Naturelle_Hybride.A_bouche_eq * Math.Pow(2 / RT_Constantes.m_Rho_Ref, 0.5) * Math.Pow(a_dP_ref, 0.5);
            }

            // PARAMETRES GENERIQUES
            // ---------------------
            aData_Ventilation_Naturelle_Hybride.A_section_cond = Math.Pow(a_RT_Data_Ventilation_Naturelle_Hybride.Per_cond, 2) / (4.0 * Math.PI);

            // P²/(4π) is the area of a circle whose perimeter is Per_cond, e.g. 0.5 gives
            // 0.25/12.566 ≈ 0.0199.
            return aData_Ventilation_Naturelle_Hybride;
        }


        /// <summary>
        /// Convertit les données d'entrée de RT 2012 en données pour COMETH
        /// </summary>
        /// <param name="aRT_Data_Projet">Données RT à convertir</param> 
        /// <returns>Données convertie</returns>      
        internal static COMETH_Data_Projet Convert(RT_Data_Projet aRT_Data_Projet)
        {
            COMETH.COMETH_Status.Status.Declenche_Status("Pré-traitement des données d'entrée");

            // The flag is reset whether Convert_Data returns normally or throws.
            RT_Data_Projet.IsModifiable = false;
            COMETH_Data_Projet aCOMETH_Data_Projet;
            try
            {
                aCOMETH_Data_Projet = Convert_Data(aRT_Data_Projet);
            }
            finally
            {
                RT_Data_Projet.IsModifiable = true;
            }

            return aCOMETH_Data_Projet;
        }
        
        /// <summary>
        /// Converti un tableau de float en un tableau de double
        /// </summary>
        /// <param name="aT">Tableau de float a convertir</param>
        /// <returns>Tableau de double convertie</returns>
        internal static double[] Convert_Double(float[] aT)
        {
            // Each float is widened to double by Array.CopyTo; the result has the same length as
            // aT.
            double[] aT2 = new double[aT.Length];
            aT.CopyTo(aT2, 0);
            return aT2;
        }

        /// <summary>
        /// A partir de la typologie de la zone renvoi la valeur de la variable ihebergement qui servira de monitoring lors du cacul
        /// </summary>
        /// <param name="aTypologie_Base">Typologie de la zone</param>
        /// <returns>Ihebergement ( 0 ou 1 )</returns>
        private static int GetIHeberg(Typologie_Base aTypologie_Base)
        {
            // Besides returning 0 or 1, the method writes the same value into I_Hebergement on the
            // typology passed in.
            if (aTypologie_Base is Typologie_Residentiel ||
                aTypologie_Base is Typologie_Secondaire_Nuit ||
                aTypologie_Base is Typologie_Foyer_JT ||
                aTypologie_Base is Typologie_CiteU ||
                aTypologie_Base is Typologie_Hotel_1s_Nuit ||
                aTypologie_Base is Typologie_Hotel_2s_Nuit ||
                aTypologie_Base is Typologie_Hotel_3s_Nuit ||
                aTypologie_Base is Typologie_Hotel_4s_Nuit ||
                aTypologie_Base is Typologie_Hotel_4s_Nuit ||
                aTypologie_Base is Typologie_Etablissement_Sanitaire_Avec_Hebergement ||
                aTypologie_Base is Typologie_Hopital_Nuit)
                {
                    aTypologie_Base.I_Hebergement = 1;
                    return 1;
                }

            //autres typologies
            aTypologie_Base.I_Hebergement = 0;
            return 0;
        }

        /// <summary>
        /// Returns the index of the first stored pair equal to (aAlpha, aBeta), compared with exact
        /// double equality. Otherwise it appends the pair to both lists and returns its new index,
        /// so the two lists stay parallel.
        /// </summary>
        internal static int Find_Orientation(double aAlpha, double aBeta, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta)
        {
            if (aCollect_Ori_Beta != null && aCollect_Ori_Alpha != null)
            {
                for (int i = 0; i < aCollect_Ori_Alpha.Count; i++)
                {
                    if (aAlpha == aCollect_Ori_Alpha[i] && aBeta == aCollect_Ori_Beta[i])
                    {
                        return i;
                    }
                }
            }

            aCollect_Ori_Alpha.Add(aAlpha);
            aCollect_Ori_Beta.Add(aBeta);
            return aCollect_Ori_Beta.Count - 1;
        }

        /// <summary>
        /// Recupère la valeur des facteurs solaires et de transmissions lumineuse en fonction des paramètres de zones
        /// </summary>
        /// <param name="aAlpha">Angle horizontal de la baie</param>
        /// <param name="aBeta">Angle vertical de la baie</param>
        /// <param name="aLoc_Occ_Pass">Type d'occultation (d'origine bio-clim)</param>
        /// <param name="aExpoBr">Exposition des baies</param>
        /// <param name="aDepartement">Département choisi sur l'ecran principal</param>
        /// <param name="aAltitude">Tranche d'altitude correspondante à l'altitude entrée dans l'ecran principal</param>
        /// <param name="aSw1">Valeur du Sw1</param>
        /// <param name="aSw2">Valeur du Sw2</param>
        /// <param name="aSw3">Valeur du Sw3</param>
        /// <param name="aTli">Valeur du Tli</param>
        /// <param name="aTlid">Valeur du Tlid</param>
        internal static void Get_FacteurSolaire_Et_TransmissionLumineuse_De_Reference(double aAlpha, double aBeta, int aLoc_Occ_Pass, int aExpoBr, int aDepartement, E_Classe_Altitude aAltitude,
                                                                                      ref double aSw1, ref double aSw2, ref double aSw3, ref double aTli, ref double aTlid)
        {            
            double aValeurSw = 0;

            // The climate zone comes from the shared simulation instance, not from the
            // aDepartement argument.
            E_Zone_Climatique a_Zone_Climatique = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC;

            //pour ces deux zones climatiques
            if (a_Zone_Climatique == E_Zone_Climatique.H1A || a_Zone_Climatique == E_Zone_Climatique.H2A
                    //si la zone = H1B ou H2B et on est à une altitude > 400m
                    || ((a_Zone_Climatique == E_Zone_Climatique.H1B || a_Zone_Climatique == E_Zone_Climatique.H2B) && (aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus || aAltitude == E_Classe_Altitude.Superieure_a_800m))
                    //si la zone = H1C ou H2C et on est à une altitude > 800m
                    || ((a_Zone_Climatique == E_Zone_Climatique.H1C || a_Zone_Climatique == E_Zone_Climatique.H2C) && (aAltitude == E_Classe_Altitude.Superieure_a_800m))
                    )
            {
                // Within each exposure, the alpha test runs first, then the beta test. A beta in
                // [0, 30) overrides the value chosen from alpha. Alpha bounds 135 and 225 are
                // inclusive.
                if(aLoc_Occ_Pass == 0)
                {               
                    if(aExpoBr == 1)
                    {                        
                        if(135 <= aAlpha && aAlpha <= 225)
                            aValeurSw = 0.65;
                        else
                            aValeurSw = 0.45;

                        if(0 <= aBeta && aBeta < 30)
                            aValeurSw = 0.25;
                    }

                    // An aExpoBr below 1 matches neither branch and leaves aValeurSw at 0.
                    if(aExpoBr >= 2)
                    {
                        if (135 <= aAlpha && aAlpha <= 225)
                            aValeurSw = 0.45;
                        else
                            aValeurSw = 0.25;

                        if (0 <= aBeta && aBeta < 30)
                            aValeurSw = 0.15;
                    }
                }
                else if(aLoc_Occ_Pass == 1)
                {
                    // A beta outside [0, 90] leaves aValeurSw at 0.
                    if( 0 <= aBeta && aBeta < 30 )
                    {
                        aValeurSw = 0.45;
                    }
                    else if(30 <= aBeta && aBeta <= 90)
                    {
                        aValeurSw = 0.65;
                    }
                }
                else
                {
                    // Only this first zone group throws on a Loc_Occ_Pass other than 0 or 1. The
                    // other groups leave the value at 0.
                    throw new RT_Data_Exception("La valeur du Loc_Occ_Pass dans les baies doit être 0 (Faux) ou 1 (Vrai)");
                }
            }
            //sinon
            else
            {
                //si la zone = H1B ou H2B et on  est à une altitude < 400m
                if(((a_Zone_Climatique == E_Zone_Climatique.H1B || a_Zone_Climatique == E_Zone_Climatique.H2B) && (aAltitude == E_Classe_Altitude.Inferieure_ou_egale_a_400m))
                    //si la zone = H1C ou H2C et on  est à une altitude < 800m
                    || ((a_Zone_Climatique == E_Zone_Climatique.H1C || a_Zone_Climatique == E_Zone_Climatique.H2C) && (aAltitude == E_Classe_Altitude.Inferieure_ou_egale_a_400m || aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus))
                    //si la zone = H2D ou H3 en fonction de l'altitude ( > 400 || > 800)
                    || ((a_Zone_Climatique == E_Zone_Climatique.H2D || a_Zone_Climatique == E_Zone_Climatique.H3) && (aAltitude == E_Classe_Altitude.Superieure_a_800m || aAltitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)))
                {
                    if(aLoc_Occ_Pass == 0)
                    {
                        if(aExpoBr == 1)
                        {
                            if(135 <= aAlpha && aAlpha <= 225)
                                aValeurSw = 0.45;
                            else
                                aValeurSw = 0.25;

                            if(0 <= aBeta && aBeta < 30)
                                aValeurSw = 0.15;
                        }

                        if ( aExpoBr >= 2 )
                        {
                            if (135 <= aAlpha && aAlpha <= 225)
                                aValeurSw = 0.25;
                            else
                                aValeurSw = 0.15;

                            if (0 <= aBeta && aBeta < 30)
                                aValeurSw = 0.1;
                        }
                    }
                    else if (aLoc_Occ_Pass == 1)
                    {
                            if(0 <= aBeta && aBeta < 30)
                            {
                                aValeurSw = 0.45;
                            }
                            else if( 30 <= aBeta && aBeta <= 90)
                            {
                                aValeurSw = 0.65;
                            }
                    }
                }
                 //si la zone = H2D ou H3 ET qu'on est l'altitude est inférieure à 400 m
                 else if(a_Zone_Climatique == E_Zone_Climatique.H2D || a_Zone_Climatique == E_Zone_Climatique.H3)
                {
                    // For H2D and H3, only the lowest altitude class reaches this branch; any
                    // other class keeps aValeurSw at 0.
                    if(aAltitude == E_Classe_Altitude.Inferieure_ou_egale_a_400m)
                    {
                        if(aLoc_Occ_Pass == 0)
                        {
                            if(aExpoBr == 1)
                            {
                                if(135 <= aAlpha && aAlpha <= 225)
                                    aValeurSw = 0.25;
                                else
                                    aValeurSw = 0.15;

                                if(0 <= aBeta && aBeta < 30)
                                    aValeurSw = 0.1;
                            }

                            if(aExpoBr >= 2)
                            {
                                if(135 <= aAlpha && aAlpha <= 225)
                                    aValeurSw = 0.25;
                                else
                                    aValeurSw = 0.15;

                                if(0 <= aBeta && aBeta < 30)
                                    aValeurSw = 0;
                            }
                        }

                        if(aLoc_Occ_Pass == 1)
                        {
                            if(0 <= aBeta && aBeta < 30)
                            {
                                aValeurSw = 0.45;
                            }
                            else if(30 <= aBeta && aBeta <= 90)
                            {
                                aValeurSw = 0.45;
                            }
                        }
                    }
                }
            }

            // Sw1 is always 0; Sw2 and Sw3 each get half the value, Tli and Tlid the full value,
            // so 0.45 gives 0.225 for Sw2 and Sw3. Zones or altitudes matched by no branch give 0
            // everywhere.
            aSw1 = 0;
            aSw2 = 0.5 * aValeurSw;
            aSw3 = 0.5 * aValeurSw;
            aTli = aValeurSw;
            aTlid = aValeurSw;
            return;
        }        
    }
}
