/*
 * Prepares input-layer data for the COMETH engine modules. Each method builds a new COMETH object
 * from an RT input object by copying fields, setting fixed values and rejecting inconsistent input
 * with RT_Data_Exception. The four distribution converters (CTA and group, for heating and
 * cooling) follow one pattern. They first check the nominal temperature difference on hydraulic
 * networks, then copy the management modes, and finally fill only the temperature that the chosen
 * regulation mode drives. The two intergroup converters map the primary network type onto the
 * secondary-type enumeration and mark the heating or cooling function. Convert_Data for lighting
 * overrides values on an RT_Data_Eclairage built from the input, according to calculation mode,
 * typology and room type, applies a sensitivity adjustment, and then copies the results and the
 * typology-derived C1 and C2 points into a COMETH_Data_Eclairage.
 */
using System;
using System.Linq;

using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using RT2012.Entree.Dis;
using RT2012.Entree.Ecl;
using RT2012.Constantes;

using ENUM_2nd_St = RT2012.Extensions.E_Type_2nd;
using ENUM_FrgGestEcl = RT2012.Extensions.E_Fr_Grad_ecl;


using COMETH;







namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe de Préparation des données de lancements des modules Cométh 
    /// pour le moteur thermique RT2012
    /// Permet d'adapter les fichiers de la couche Entrée à la couche Moteur
    /// en modifiant si besoin les valeurs de certaines propriétés en entrées
    /// </summary>
    partial class Prepro_RT
    {
        #region Passerelle avec DLL Distribution Froid/Chaud

        /// <summary>
        /// Méthode permettant de convertir un objet Data_Gestion_Regulation_CTA_Chaud
        /// en un objet Data_Gestion_Regulation_CTA_Chaud au format COMETH
        /// pour gestion de la distribution CTA chaud
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"> Objet au format Entree_Dis </param>
        /// <returns> un objet Data_Gestion_Regulation_CTA_Chaud au format COMETH</returns>
        internal COMETH_Data_Gestion_Regulation_CTA_Chaud Convert_Data_Gestion_Regulation_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // Contrôle de l'entrée
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch == 0.0 &&
                aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // The exception is raised only when the value is exactly 0.0 on a hydraulic
                // network. Aeraulic networks pass with any value, and any nonzero value passes,
                // negative ones included. The exception reports the field as Delta_Theta_Em_Dim.
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle",
                                            aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }
            // A new COMETH object is filled on each call, and the input object is only read.
            COMETH_Data_Gestion_Regulation_CTA_Chaud Data_Gestion_Distribution_CTA = new COMETH_Data_Gestion_Regulation_CTA_Chaud();
            // The network type and the three management settings are copied unchanged; the input's
            // _Ch suffix disappears on the COMETH side.
            Data_Gestion_Distribution_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            Data_Gestion_Distribution_CTA.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Ch;
            Data_Gestion_Distribution_CTA.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Ch;
            Data_Gestion_Distribution_CTA.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Ch;
            //temp départ si régulation départ
            if (Data_Gestion_Distribution_CTA.Gest_2nd_Ch != RT_Gest_2nd_Ch.Regulation_a_la_fermeture)
            {
                // Every mode other than Regulation_a_la_fermeture is handled as departure
                // regulation. The departure setpoint comes from the input and the return
                // temperature receives the fixed value 0.0.
                Data_Gestion_Distribution_CTA.Theta_Ret_Dim = 0.0;
                Data_Gestion_Distribution_CTA.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Ch;
            }
            else
            {
                // Under Regulation_a_la_fermeture the roles swap: the return setpoint comes from
                // the input and the departure temperature is set to 0.0.
                Data_Gestion_Distribution_CTA.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Ch;
                Data_Gestion_Distribution_CTA.Theta_Dep_Dim = 0.0;
            }
            // The nominal difference is copied as given. On hydraulic networks the check above has
            // already guaranteed it is nonzero.
            Data_Gestion_Distribution_CTA.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch;
            Data_Gestion_Distribution_CTA.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Ch;
            Data_Gestion_Distribution_CTA.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // Temperature départ minimale du primaire en hiver pour des raison de sécurité et pour éviter des resultats aberant
            // entre les scénarios réalisés avec des régulation trés chaude (prise en compte des pertes) et ceux
            // réalisé avec des régulations froide toute l'année
            // Donc on limite les températures de départ minimale de distribution CTA à 20°C en furtur RT2012
            Data_Gestion_Distribution_CTA.Theta_Dep_2nd_Ch_Min = 20.0;
            // Theta_Ext_Reg_Sup is a fixed 15.0 that does not depend on the input; the group
            // heating converter uses the same value.
            Data_Gestion_Distribution_CTA.Theta_Ext_Reg_Sup = 15.0;
            // The three booleans become integer flags on the COMETH side, with true mapped to 1
            // and false to 0.
            Data_Gestion_Distribution_CTA.Is_Antigel = aData_Gestion_Regulation_Distribution_CTA.Is_Antigel ? 1 : 0;
            Data_Gestion_Distribution_CTA.Is_ChaudHR = aData_Gestion_Regulation_Distribution_CTA.Is_ChaudHR ? 1 : 0;
            Data_Gestion_Distribution_CTA.Is_Prechaud = aData_Gestion_Regulation_Distribution_CTA.Is_Prechaud ? 1 : 0;
            return Data_Gestion_Distribution_CTA;
        }

        /// <summary>
        /// Méthode permettant de convertir un objet Data_Gestion_Regulation_CTA_Froid
        /// en un objet Data_Gestion_Regulation_CTA_Froid au format COMETH
        /// pour gestion de la distribution CTA 
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"> Objet au format Entree_Dis </param>
        /// <returns> un objet Data_Gestion_Regulation_CTA_Froid au format COMETH</returns>
        internal COMETH_Data_Gestion_Regulation_CTA_Froid Convert_Data_Gestion_Regulation_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            // Contrôle de l'entrée
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr == 0.0 &&
                aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // This mirrors the heating check: only an exact 0.0 on a hydraulic network is
                // rejected. The sign is not tested here, unlike in the group cooling converter.
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle",
                                            aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }
            COMETH_Data_Gestion_Regulation_CTA_Froid Data_Gestion_Distribution_CTA = new COMETH_Data_Gestion_Regulation_CTA_Froid();
            Data_Gestion_Distribution_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            Data_Gestion_Distribution_CTA.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Fr;
            Data_Gestion_Distribution_CTA.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Fr;
            Data_Gestion_Distribution_CTA.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Fr;
            //temp départ si régulation départ
            if (Data_Gestion_Distribution_CTA.Gest_2nd_Fr != RT_Gest_2nd_Fr.Regulation_a_la_fermeture)
            {
                // For cooling, the temperature that the regulation mode does not drive gets the
                // fixed value 100.0 instead of the 0.0 used by the heating converters.
                Data_Gestion_Distribution_CTA.Theta_Ret_Dim = 100.0;
                Data_Gestion_Distribution_CTA.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Fr;
            }
            else
            {
                // With closing regulation, the return setpoint is taken from the input and the
                // departure temperature is fixed at 100.0.
                Data_Gestion_Distribution_CTA.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Fr;
                Data_Gestion_Distribution_CTA.Theta_Dep_Dim = 100.0;
            }
            Data_Gestion_Distribution_CTA.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr;
            Data_Gestion_Distribution_CTA.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Fr;
            Data_Gestion_Distribution_CTA.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // Index is carried over from the input onto the COMETH object.
            Data_Gestion_Distribution_CTA.Index = aData_Gestion_Regulation_Distribution_CTA.Index;
            return Data_Gestion_Distribution_CTA;
        }

        /// <summary>
        /// Convertir un Data_Gestion_Regulation_Chaud en Data_Gestion_Regulation_Groupe_Chaud utilisé
        /// par le module Cométh Distribution_Groupe
        /// Les données sont adaptées pour pouvoir effectuer les traitements 
        /// nécessaires à la propre gestion interne des distributions
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"> Data d'entrée à convertir</param>
        /// <returns> Utilisé dans l'auditeur </returns>
        internal COMETH_Data_Gestion_Regulation_Groupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            // Contrôle de l'entrée
            if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch == 0.0 &&
                aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                // This is the same zero check as for CTA heating, but the error names the field
                // Delta_Theta_Em_Dim_Ch.
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution secondaire entre départ et retour ne peut pas être nulle",
                                            aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Ch");
            }
            COMETH_Data_Gestion_Regulation_Groupe_Chaud Data_Gestion_Distribution_Groupe = new COMETH_Data_Gestion_Regulation_Groupe_Chaud();
            Data_Gestion_Distribution_Groupe.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            // The heating management mode read here also decides, just below, which of the two
            // dimensioning temperatures is filled.
            Data_Gestion_Distribution_Groupe.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution.Gest_2nd_Ch;
            Data_Gestion_Distribution_Groupe.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Ch;
            Data_Gestion_Distribution_Groupe.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Ch;
            // temp départ si régulation départ
            if (Data_Gestion_Distribution_Groupe.Gest_2nd_Ch != RT_Gest_2nd_Ch.Regulation_a_la_fermeture)
            {
                // Departure regulation: the input departure setpoint is used and the return
                // temperature is 0.0.
                Data_Gestion_Distribution_Groupe.Theta_Ret_Dim = 0.0;
                Data_Gestion_Distribution_Groupe.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Ch;
            }
            else
            {
                // Closing regulation: the input return setpoint is used and the departure
                // temperature is 0.0.
                Data_Gestion_Distribution_Groupe.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Ch;
                Data_Gestion_Distribution_Groupe.Theta_Dep_Dim = 0.0;
            }

            Data_Gestion_Distribution_Groupe.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch;
            Data_Gestion_Distribution_Groupe.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Ch;
            // The residual power is copied without any check.
            Data_Gestion_Distribution_Groupe.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            // Temperature départ minimale du primaire en hiver pour des raison de sécurité et pour éviter des resultats aberant
            // entre les scénarios réalisés avec des régulation trés chaude (prise en compte des pertes) et ceux
            // réalisé avec des régulations froide toute l'année
            // Donc on limite les températures de départ minimale de distribution de groupe à 20°C en furtur RT2012
            Data_Gestion_Distribution_Groupe.Theta_Dep_2nd_Ch_Min = 20.0;
            // Like the CTA heating converter, a fixed 15.0 is used here; unlike it, no antifreeze,
            // heat-recovery or preheat flags are set.
            Data_Gestion_Distribution_Groupe.Theta_Ext_Reg_Sup = 15.0;
            return Data_Gestion_Distribution_Groupe;
        }

        /// <summary>
        /// Convertir un Data_Gestion_Regulation_Froid en Data_Gestion_Regulation_Groupe_Froid utilisé
        /// par le module Cométh Distribution_Groupe
        /// Les données sont adaptées pour pouvoir effectuer les traitements 
        /// nécessaires à la propre gestion interne des distributions
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"> Data d'entrée à convertir</param>
        /// <returns> Utilisé dans l'auditeur </returns>
        internal COMETH_Data_Gestion_Regulation_Groupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution)
        {
           
                // Cas réseau hydraulique les differences de températures départ retour doivent être non nulles
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                
                
            {
                    // On a hydraulic network two checks run in sequence, zero first and then
                    // positive, so only a strictly negative difference gets through. For example,
                    // -5 passes while 0 and 3 both throw. Aeraulic networks skip both checks.
                    if(aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr == 0.0)
                        {
                            throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être nul",
                                                        aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                        }
                        // A positive cooling difference is rejected with its own message, which
                        // keeps it distinct from the zero case for the user.
                        if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr > 0.0)
                        {
                            throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être positif",
                                                        aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                        }
            }
            COMETH_Data_Gestion_Regulation_Groupe_Froid Data_Gestion_Distribution_Groupe = new COMETH_Data_Gestion_Regulation_Groupe_Froid();
            Data_Gestion_Distribution_Groupe.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            Data_Gestion_Distribution_Groupe.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution.Gest_2nd_Fr;
            Data_Gestion_Distribution_Groupe.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Fr;
            Data_Gestion_Distribution_Groupe.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Fr;
            //temp départ si régulation départ
            if (Data_Gestion_Distribution_Groupe.Gest_2nd_Fr != RT_Gest_2nd_Fr.Regulation_a_la_fermeture)
            {
                // Departure regulation for cooling: the return temperature gets the fixed 100.0
                // and the departure setpoint comes from the input.
                Data_Gestion_Distribution_Groupe.Theta_Ret_Dim = 100.0;
                Data_Gestion_Distribution_Groupe.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Fr;
            }
            else
            {
                // Closing regulation for cooling: the return setpoint comes from the input and the
                // departure temperature is 100.0.
                Data_Gestion_Distribution_Groupe.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Fr;
                Data_Gestion_Distribution_Groupe.Theta_Dep_Dim = 100.0;
            }
            // At this point, on a hydraulic network, the value copied is known to be strictly
            // negative.
            Data_Gestion_Distribution_Groupe.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr;
            Data_Gestion_Distribution_Groupe.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Fr;
            Data_Gestion_Distribution_Groupe.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            Data_Gestion_Distribution_Groupe.Index = aData_Gestion_Regulation_Distribution.Index;
            return Data_Gestion_Distribution_Groupe;
        }

        #endregion

        #region Passerelle avec DLL Distribution_Intergroupe
        /// <summary>
        /// Convertir un Data_Gestion_Regulation_Distribution_Intergroupe_Chaud en Data_Gestion_Regulation_Distribution_Chaud utilisé
        /// par le module Cométh Distribution_Intergroupe
        /// Les données sont adaptées pour pouvoir effectuer les traitements 
        /// nécessaires à la propre gestion interne des distributions
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"> Data d'entrée à convertir</param>
        /// <returns> Utilisé dans l'auditeur </returns>
        internal COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            //Le type primaire de DH doit être identique à celui du type secondaire de distribution pour un réseau hydraulique
            COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Data_Gestion_Distribution_Intergroupe = new COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
            // The input's primary type is converted into the secondary-type enumeration that the
            // COMETH object expects. A value outside the three cases leaves Type_Prim at whatever
            // the new object holds by default.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Aeraulique:
                    Data_Gestion_Distribution_Intergroupe.Type_Prim = RT_Type_2nd.Reseau_Distribution_Aeraulique;
                    break;
                case RT_Type_Prim.Hydraulique:
                // A mixed primary network is handled exactly like a hydraulic one.
                case RT_Type_Prim.Mixte:
                    Data_Gestion_Distribution_Intergroupe.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }
                // The function is fixed to heating here, so the same COMETH field set by the
                // cooling converter carries Froid instead.
                Data_Gestion_Distribution_Intergroupe.Fonction_Prim = E_Fonction_Prim.Chaud;
                Data_Gestion_Distribution_Intergroupe.Gest_Circ_Prim = aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Ch;
                // Index is copied so the COMETH object keeps the input's index.
                Data_Gestion_Distribution_Intergroupe.Index = aData_Gestion_Regulation_Distribution.Index;
                return Data_Gestion_Distribution_Intergroupe;
            
        }

        /// <summary>
        /// Convertir un Data_Gestion_Regulation_Distribution_Intergroupe_Froid en Data_Gestion_Regulation_Distribution_Froid utilisé
        /// par le module Cométh Distribution_Intergroupe
        /// Les données sont adaptées pour pouvoir effectuer les traitements 
        /// nécessaires à la propre gestion interne des distributions
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"> Data d'entrée à convertir</param>
        /// <returns> Utilisé dans l'auditeur </returns>
        internal COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution)
        {
            //Le type primaire de DH doit être identique à celui du type secondaire de distribution pour un réseau hydraulique
            COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Froid Data_Gestion_Distribution_Intergroupe = new COMETH.COMETH_Data_Gestion_Regulation_Intergroupe_Froid();
            // The mapping is the same as for intergroup heating: Aeraulique becomes aeraulic, and
            // Hydraulique or Mixte becomes hydraulic.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                
                case RT_Type_Prim.Aeraulique:
                    Data_Gestion_Distribution_Intergroupe.Type_Prim = RT_Type_2nd.Reseau_Distribution_Aeraulique;
                    break;
                case RT_Type_Prim.Hydraulique:
                case RT_Type_Prim.Mixte:
                    Data_Gestion_Distribution_Intergroupe.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }
            // Fonction_Prim is fixed to Froid, and the circulation management is taken from the
            // cooling field of the input.
            Data_Gestion_Distribution_Intergroupe.Fonction_Prim = E_Fonction_Prim.Froid;
            Data_Gestion_Distribution_Intergroupe.Gest_Circ_Prim = aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Fr;
           
            return Data_Gestion_Distribution_Intergroupe;
            }

        #endregion

        /// <summary>
        /// Convertit un RT_Data_Eclairage en un Eclairage
        /// </summary>
        /// <param name="aRT_Ecl">Les données eclairage intialisation</param>
        /// <param name="aTypologie">La typologie du local</param>
        /// <param name="aAgr">L'agrandissement</param>
        /// <param name="aMode">Le mode de calcul</param>
        /// <returns>Data Eclairage Cométh</returns>
        internal COMETH_Data_Eclairage Convert_Data(RT_Data_Eclairage aRT_Ecl, Typologie_Base aTypologie, double aAgr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Ecl is the returned COMETH object; it is filled only after the mode-specific
            // overrides below.
            COMETH_Data_Eclairage Ecl = new COMETH_Data_Eclairage();

            // All overrides are written to RT_Ecl, which is built from aRT_Ecl. The room-type
            // tests in the branches below read aRT_Ecl, and bureau and commerce read their
            // projected values there as well.
            RT_Data_Eclairage RT_Ecl = new RT_Data_Eclairage(aRT_Ecl);
            RT_Ecl.IsLocalModifiable = true;  
            // Index comes straight from the caller's object.
            Ecl.Index = aRT_Ecl.Index;
            
            // Th_B, Th_EB and Tic_ref share the same rules. Th_C and Th_EC add rules for offices
            // and shops, and any other mode throws NotSupportedException.
            switch (aMode)
            {
                case E_Mode_de_calcul.Th_B:
                    
                    // Residential typologies get fixed values whatever the input holds. These are
                    // a total power of 1.4 with no auxiliary power, a natural light ratio of 1.0,
                    // non-fractioned management and a room ratio of 1.0. That room ratio makes
                    // Alocal later equal aAgr.
                    if (aTypologie is Typologie_Residentiel)
                    {
                        RT_Ecl.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Pecl_tot = 1.4;
                        RT_Ecl.Ratio_ecl_nat = 1.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                        RT_Ecl.Rat_local = 1.0;

                    }
                    else if ((aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Chambre) || // tertiaire_Nuit et CHR
                            (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                            (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                            (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                    {
                        // Bedrooms in night secondary, student residence, young-workers home and
                        // sanitary establishments with accommodation share one setting: a total
                        // power of 4.0 with manual on/off switching. Other room types of these
                        // typologies fall through to the last branch.
                        RT_Ecl.Pecl_tot = 4.0;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                    }
                    else if ((aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) ||  // HOTEL
                             (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                             (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                             (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                    {
                        // Hotel bedrooms get 4.65 whatever the star rating. Other hotel rooms go
                        // to the general branch below.
                        RT_Ecl.Pecl_tot = 4.65;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                    }

                    else
                    {
                        // Every other typology or room gets a reference power derived from the
                        // typology's Eiref value, with manual switching plus time programming.
                        const double m_Eiref_Max_Eclairage = 2.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;

                        // Gest_Ecl and Grad_Ecl are assigned before this call, so getEiref sees
                        // them on RT_Ecl. Example: an Eiref of 300 gives 2.0 × 300 / 100 = 6.
                        RT_Ecl.Pecl_tot = m_Eiref_Max_Eclairage * aTypologie.getEiref(RT_Ecl) / 100; //W/m² (valeur par défaut de l'éclairage)
                        // With the two values assigned just above, this test passes unless
                        // getEiref changes them, and the auxiliary power is then zeroed.
                        if ((RT_Ecl.Gest_Ecl == E_Gest_Ecl.Non_Renseigne ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire) &&
                            (RT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour ||
                            RT_Ecl.Grad_Ecl == E_Grad_Ecl.Non_Renseigne))
                        {
                            RT_Ecl.Pecl_aux = 0.0;
                        }
                    }

                    // This ends the Th_B rules; the result fields are copied after the switch.
                    break;

                // Th_EB and Tic_ref repeat the Th_B rules line for line, so a change to one block
                // usually has to be made in the other as well.
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Tic_ref:
                    // Residential values are the same as in Th_B: 1.4 total power, 0 auxiliary
                    // power, natural light ratio 1.0 and room ratio 1.0.
                    if (aTypologie is Typologie_Residentiel)
                    {
                        RT_Ecl.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Pecl_tot = 1.4;
                        RT_Ecl.Ratio_ecl_nat = 1.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                        RT_Ecl.Rat_local = 1.0;
                     }
                    else if ((aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Chambre) || // tertiaire_Nuit et CHR
                        (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                        (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                        (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                    {
                        // The bedroom group gets the same 4.0 total power and manual settings as
                        // in Th_B.
                        RT_Ecl.Pecl_tot = 4.0;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                    }
                    else if ((aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) ||  // HOTEL
                             (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                             (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                             (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                    {
                        // Hotel bedrooms get the same 4.65 as in Th_B.
                        RT_Ecl.Pecl_tot = 4.65;
                        RT_Ecl.Pecl_aux = 0.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                    }
                    else
                    {
                        const double m_Eiref_Max_Eclairage = 2.0;
                        RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire;
                        RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                        // This is the same Eiref-based formula as Th_B: twice Eiref divided by
                        // 100, computed after the management settings are set.
                        RT_Ecl.Pecl_tot = m_Eiref_Max_Eclairage * aTypologie.getEiref(RT_Ecl) / 100; //W/m² (valeur par défaut de l'éclairage)
                        // As in Th_B, the management values set just above make this test pass
                        // unless getEiref alters them, so Pecl_aux becomes 0.
                        if ((RT_Ecl.Gest_Ecl == E_Gest_Ecl.Non_Renseigne ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire) &&
                            (RT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour ||
                            RT_Ecl.Grad_Ecl == E_Grad_Ecl.Non_Renseigne))
                        {
                            RT_Ecl.Pecl_aux = 0.0;
                        }
                    }
                    // This ends the Th_EB and Tic_ref rules.
                    break;

                // This branch only accepts Th_C and Th_EC; any other mode value reaching it
                // throws.
                default:
                    if (aMode == E_Mode_de_calcul.Th_C ||
                        aMode == E_Mode_de_calcul.Th_EC)
                    {
                        // These are the occupancy ratios used by the shop sales-area rule. They
                        // are indexed by the integer value of Eff_immo_projet, so that value must
                        // lie between 0 and 4.
                        double[] m_Ratio_Occupation = { 20.0, 70.0, 80.0, 90.0, 110.0 };

                        // Residential rules here match the other modes.
                        if (aTypologie is Typologie_Residentiel)
                        {
                            RT_Ecl.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                            RT_Ecl.Pecl_aux = 0.0;
                            RT_Ecl.Pecl_tot = 1.4;
                            RT_Ecl.Ratio_ecl_nat = 1.0;
                            RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                            RT_Ecl.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil;
                            RT_Ecl.Rat_local = 1.0;
                        }
                        else if ((aTypologie is Typologie_Secondaire_Nuit && aRT_Ecl.Locaux_Secondaire_Nuit == E_Locaux_Secondaire_Nuit.Chambre) || // tertiaire_Nuit et CHR
                            (aTypologie is Typologie_CiteU && aRT_Ecl.Locaux_Hebergement_Residence_Etudiante == E_Locaux_Hebergement_Residence_Etudiante.Chambre) ||
                            (aTypologie is Typologie_Foyer_JT && aRT_Ecl.Locaux_Hebergement_Occ_Continue == E_Locaux_Hebergement_Occ_Continue.Chambre) ||
                            (aTypologie is Typologie_Etablissement_Sanitaire_Avec_Hebergement && aRT_Ecl.Locaux_Etablissement_Sanitaire_Avec_Hebergement == E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre))
                        {
                            // Bedroom rooms get 4.0, the same as in the other modes.
                            RT_Ecl.Pecl_tot = 4.0;
                            RT_Ecl.Pecl_aux = 0.0;
                            RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                            RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                        }
                        else if ((aTypologie is Typologie_Hotel_1s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) ||  // HOTEL
                                 (aTypologie is Typologie_Hotel_2s_Nuit && aRT_Ecl.Locaux_Hotel_2etoile_Nuit == E_Locaux_Hotel_2etoile_Nuit.Chambre) ||
                                 (aTypologie is Typologie_Hotel_3s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre) ||
                                 (aTypologie is Typologie_Hotel_4s_Nuit && aRT_Ecl.Locaux_Hotel_4etoile_Nuit == E_Locaux_Hotel_4etoile_Nuit.Chambre))
                        {
                            // Hotel bedrooms get 4.65, the same as in the other modes.
                            RT_Ecl.Pecl_tot = 4.65;
                            RT_Ecl.Pecl_aux = 0.0;
                            RT_Ecl.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                            RT_Ecl.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                        }
                        else if (aTypologie is Typologie_Immeuble_bureaux && aRT_Ecl.Locaux_Bureau == E_Locaux_Bureau.Bureau)
                        {
                            // In office rooms of an office building, the projected power from the
                            // input is kept when it is at least 10. Below 10 it is raised
                            // according to how the projected lighting level compares with Eiproj.
                            double Pecl_tot = aRT_Ecl.Pecl_tot;
                            if (Pecl_tot < 10)
                            {
                                // Eff_ecl_immo_projet is the divisor just below, so zero or
                                // negative values are rejected before the division.
                                if (aRT_Ecl.Eff_ecl_immo_projet <= 0)
                                {
                                    throw new RT_Data_Exception("La valeur de Eff_ecl_immo_projet doit être strictement supérieure à 0",
                                                                aRT_Ecl, "Eff_ecl_immo_projet");
                                }
                                // Example: a power of 8 with an efficiency of 80 gives a ratio of
                                // 100 × 8 / 80 = 10.
                                double ratio_ecl_occ = 100 * Pecl_tot / aRT_Ecl.Eff_ecl_immo_projet;
                                // With Eiproj = 25 and the ratio 10, the delta is (25 − 10) / 100
                                // = 0.15 and the power becomes 8.15. When the ratio reaches or
                                // exceeds Eiproj, nothing is added.
                                double delta_eclairage = ratio_ecl_occ < aRT_Ecl.Eiproj ? (aRT_Ecl.Eiproj - ratio_ecl_occ) / 100.0 : 0;
                                RT_Ecl.Pecl_tot = delta_eclairage + Pecl_tot;
                            }
                            else
                            {
                                // A projected power of 10 or more is used as given.
                                RT_Ecl.Pecl_tot = Pecl_tot;
                            }
                        }
                        else if (aTypologie is Typologie_Centre_Commerciel_Magasin_ZI)
                        {
                            // In shopping centres, a room with no type given receives a fixed 50,
                            // a sales area is raised by the formula below, and any other room type
                            // keeps the input value.
                            if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Non_Renseigne)
                            {
                                RT_Ecl.Pecl_tot = 50;
                                                    }
                            else if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente)
                            {
                                // The two constants give a product of 20 × 80 = 1600, which is
                                // then divided by the occupancy ratio taken from the table.
                                const double m_Prob_Operation1 = 20;
                                const double m_Constante_Prob_Operation1 = 80;
                                // Example: if Eff_immo_projet converts to 1, the ratio is 70 and
                                // prob_operation1 is 1600 / 70 ≈ 22.857. An index outside 0 to 4
                                // raises an IndexOutOfRangeException.
                                double prob_operation1 = m_Prob_Operation1 * m_Constante_Prob_Operation1 / m_Ratio_Occupation[(int)aRT_Ecl.Eff_immo_projet];

                                double e_proj = aRT_Ecl.Pecl_tot;
                                // Continuing the example, a projected value of 10 gives 50 × (1 −
                                // 10 / 22.857) = 28.125 and a total of 38.125. Math.Max adds
                                // nothing once the projected value reaches prob_operation1.
                                double e_ajoute = Math.Max(0, 50 * (1 - e_proj / prob_operation1));
                                RT_Ecl.Pecl_tot = e_proj + e_ajoute;
                           
                        
                        }
                    }
                        RT_Ecl.Pecl_tot = RT_Ecl.Pecl_tot;
                }
                    else
                    {
                        // The exception message includes the name of the rejected mode.
                        throw new System.NotSupportedException("Le mode de calcul " + aMode + " n'est pas supporté");
                    }

                    // In Th_C and Th_EC the management values may come straight from the input,
                    // for offices, shops and others. The auxiliary power is zeroed only for manual
                    // or unset switching combined with manual or unset dimming.
                    if ((RT_Ecl.Gest_Ecl == E_Gest_Ecl.Non_Renseigne ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret ||
                            RT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire) &&
                            (RT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour ||
                            RT_Ecl.Grad_Ecl == E_Grad_Ecl.Non_Renseigne))
                    {
                        RT_Ecl.Pecl_aux = 0.0;
                    }

                    // From here on every accepted mode continues with the shared copy-out of
                    // results.
                    break;
            }
           
            RT_Ecl.Ratio_ecl_nat = RT_Ecl.Ratio_ecl_nat;
            
            // Auxiliary power and natural light ratio are taken from RT_Ecl after the overrides,
            // not from the caller's input.
            Ecl.Pecl_aux = RT_Ecl.Pecl_aux;
            Ecl.Ratio_ecl_nat = RT_Ecl.Ratio_ecl_nat;
            // The convective and radiative shares add up to 1, and no part of the gain is counted
            // as non-emitted.
            Ecl.Crec_ecl_conv = RT_Constantes.m_Part_Apport_Interne_Convectif;
            Ecl.Crec_ecl_rad = 1 - RT_Constantes.m_Part_Apport_Interne_Convectif;
            Ecl.Crec_ecl_non_emis = 0;
            // The room area is the room ratio scaled by aAgr; for residential typologies the ratio
            // is 1.0, so Alocal equals aAgr.
            Ecl.Alocal = RT_Ecl.Rat_local * aAgr;
  
                       
            // The input enumeration is converted to COMETH's own enumeration through its integer
            // value, so both must keep the same numeric values for each member.
            Ecl.Nb_Gest_Ecl = ((COMETH.Moteur.Ecl.Eclairage.E_Fr_Grad_ecl)(int)RT_Ecl.Fr_Grad_Ecl);
  
            // The lighting index comes from the typology, not from the room data, and is passed
            // through Convert_Double.
            Ecl.Ind_Eclairage = Convert_Double(aTypologie.IndEclairageZone);
            // These sensitivity adjustments are copied back to Ecl.Pecl_tot below, and they also
            // affect the C1 and C2 values computed from RT_Ecl. Example: 10
            // becomes 8 for the lighting studies, 10.4 for the pessimistic scenario and 9.6 for
            // the optimistic one.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux)
            {
                RT_Ecl.Pecl_tot *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            {
                // No lower bound is applied in either scenario: in the optimistic case a power of
                // 0.3 becomes −0.1.
                RT_Ecl.Pecl_tot += 0.4;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
            {
                RT_Ecl.Pecl_tot -= 0.4;
            }
            Ecl.Pecl_tot = RT_Ecl.Pecl_tot;
            // getC1 and getPointsForC2 read RT_Ecl after all overrides and the sensitivity change,
            // so moving these calls earlier would change C1 and the C2 points.
            Ecl.C1 = aTypologie.getC1(RT_Ecl);
            Ecl.Points_Courbe_C2 = aTypologie.getPointsForC2(RT_Ecl);

            RT_Ecl = null;
            // The caller receives the COMETH object; the working RT_Ecl is not returned.
            return Ecl;
        }

    }
}
