using System;
using RT2012.Extensions;
using T5_ELTEDOR_MYRIADE;

namespace T5_ELTEDOR_MYRIADE
{

  internal class Generateur_Thermo_Gaz_Chauffage : Generateur_Thermo_Gaz_MonoPoste,
      IMoteur_Service_Chauffage
  {

    #region Constructeur_Destructeur_Etc...

    /// <summary>
    /// Donne le taux Taux_Chauffage_Eau_Chaude_Sanitaire par defaut.
    /// Valeur declaree par defaut.
    /// </summary>
    internal static readonly double Taux_ChEcs_Default = 0.02;

    /// <summary>
    /// Deq, Apport de chaleur par effet Joule au niveau des allumages
    /// non normalises.Valeur conventionnelle a definir en chauffage.
    /// </summary>
    private const Double Deq_conventionnel = 0.5;

    private const Double Cpa = 1006;
    // Capacité thermique massique de l'air (à pression constante). Unité : J/kg.K

    #region Parametres_generaux

    private const Double LRContMin_Gaz_Default = 0.65; //PCI
    private const Double CCP_LRContMin_Gaz_Default = 0.75; //PCI
    private const Double LRContMin_Correction = 0.05; //Couple de valeurs avec avec Deq de valeur par defaut 0.5
    private const Double CcpLRContMin_Correction = 0.9;  //Couple de valeurs avec avec Deq de valeur par defaut 0.5
    internal static readonly double Taux_Correction = 1.1;

    private const Double GUE_util_max_air_eau_Ch = 3.5; // Valeur maximum du GUE utile pour les pompes à chaleur sur air de type air/eau en chauffage. Dans le calcul mensuel c'est 4.2.
    private const Double GUE_util_max_eau_de_nappe_eau_Ch = 4.7; // Valeur maximum du GUE utile pour les pompes à chaleur sur eau de nappe de type eau/eau en mode chauffage. Dans le calcul mensuel c'est 5.5.
    private const Double GUE_util_max_eau_glycolee_eau_Ch = 3.7; // Valeur maximum du GUE utile pour les pompes à chaleur sur eau de type eau/eau en mode chauffage. Dans le calcul mensuel c'est 4.8.

    private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(Double aRat_puiDispo);

    protected Double m_Pgaz_LRcontmin, m_LR_rel, m_CCP_LRcontmin_net, m_GUE_LR_net, m_GUE_pc_net; // Variables de calcul intermédiaires

    private D_Calcul_Performance_Charge_Non_Nulle_Partielle
    Calcul_Performance_Charge_Non_Nulle_Partielle = null;

    protected new T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data pData
    {
      get
      {
        return Data as T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_DS_Data;
      }
    }

    public Generateur_Thermo_Gaz_Chauffage()
      : base()
    {
      Q_Cef_Ch = new RT_Consommations_Energies();
    }
    ~Generateur_Thermo_Gaz_Chauffage()
    {
      Q_Cef_Ch = null;
    }
    #endregion parametres_generaux

    #endregion //Constructeur_Destructeur_Etc...
    #region Pointeur_de_methodes

    #region Accesseur

    /// <summary>
    /// Stocke le mode de fonctionnement du bruleur 
    /// </summary>    
    /// <remarks>
    /// <para>Liste des valeur possibles :</para>
    /// <list type="bullet">
    /// <item>Stocke la valeur en mode continu ou en cyle marche/arret</item>
    /// </list>    
    /// </remarks>
    private E_Fonctionnement_Bruleur Fonctionnement_Bruleur
    {
      get;
      set;
    }

    /// <summary>
    /// Stocke la presence d'un echangeur eau/fumees 
    /// </summary>    
    /// <remarks>
    /// <para>Liste des valeur possibles :</para>
    /// <list type="bullet">
    /// <item>Stocke la valeur </item>
    /// </list>    
    /// </remarks>
    private E_Presence_Echangeur Echangeur_Eau_Ch_Fumee
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le type de cycle.
    /// </summary>
    private E_Fonctionnement_Bruleur Type_cycle
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le RDTcomb par defaut.
    /// </summary>
    private double Rdt_comb
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le perte_40deg par defaut.
    /// </summary>
    private double Pertes_40deg
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le paux par defaut.
    /// </summary>
    private double Paux0
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le taux de charge minimal en fonctionnement continu.
    /// </summary>
    private double LRcontmin
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le coefficient de correction de performance a LRcontmin.
    /// </summary>
    private double CCP_LRcontmin
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le Deq par defaut.
    /// </summary>
    private double Deq
    {
      get;
      set;
    }

    /// <summary>
    /// Donne le Dfou0 par defaut.
    /// </summary>
    private double Dfou0
    {
      get;
      set;
    }

    #endregion //accesseur
    #region Methodes_pour_la_lecture_des_donnees
    private void Convert_Donnees_Generateur()
    {
      // Données communes à chauffage et ECS
      this.m_Id = pData.Index;
      this.m_Name = pData.Name;

      // Type émetteur en Chauffage
      //5.13.2.2 Cycle conventionnel dissipatif en Chauffage
      //5.13.3.3 Cycle conventionnel non dissipatif en ECS
      this.Deq = Deq_conventionnel;
      // Dfou0 depends on emitter inertia, from 32 for heavy slabs to 2 for air systems. It divides
      // the cycling loss, so heavier emitters lose less. Any other emitter type throws.
      if (pData.Typo_Emetteur_Ch == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
      { this.Dfou0 = 32; }
      else if (pData.Typo_Emetteur_Ch == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
      { this.Dfou0 = 19; }
      else if (pData.Typo_Emetteur_Ch == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
      { this.Dfou0 = 6; }
      else if (pData.Typo_Emetteur_Ch == E_Emetteur.systemes_a_air)
      { this.Dfou0 = 2; }
      else
      {
        throw new System.Exception("La valeur du type d'emetteur en chauffage n'est pas correctement saisie");
      }

      // Default burner status means on/off cycling, which sets LRcontmin to 1.0 further down.
      if (pData.Statut_Bruleur_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
      { Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur; }
      else
      { Fonctionnement_Bruleur = pData.Fonctionnement_Bruleur_Ch; }

      if (pData.Statut_Echangeur == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
      { Echangeur_Eau_Ch_Fumee = E_Presence_Echangeur.Sans_Echangeur; }
      else
      { Echangeur_Eau_Ch_Fumee = pData.Echangeur_Eau_Ch_Fumee; }

      // Données dimensionnement
      Theta_Max_Av = pData.Theta_Max_Av_Ch;
      Theta_Min_Am = pData.Theta_Min_Am_Ch;
      Lim_Theta = pData.Lim_Theta_Ch;


      // Matrices
      // FGUE corr. amont & aval
      // GUEnom 
      // GUEnom correction auxiliaires

      // Pour PAC Gaz à absorption
      if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
      {
        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(
          pData.Name,
          (int)(pData.Statut_Donnee_Ch),
          (int)(pData.Statut_Val_Pivot_Ch),
          pData.Val_Pabs_Ch,
          pData.Val_GUE_Ch,
          GUE_util_max_eau_glycolee_eau_Ch,
          (int)(pData.Statut_Paux_Pivot_Ch),
          pData.Val_Paux_pc_Ch,
          pData.Pconsgaz_Ch,
          pData.Performance_Ch,
          pData.ValPaux_Ch,
          pData.COR_Ch,
        ref m_Val_Theta_Amont, ref m_Val_Theta_Aval, ref m_Matrice_Performances,
        ref m_Matrice_Pconsommation_gaz_Pleine_Charge, ref m_Matrice_Auxiliaires,
        (int)(pData.Theta_Aval_Eau_Glycolee_Eau_Ch), (int)(pData.Theta_Amont_Eau_Glycolee_Eau_Ch));

        // Row 2, column 0 is the nominal pivot of the glycol-water tables.
        this.Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 0]; // J6 : 22.4 kW (durant le cycle chaud)
        this.Pn_Gen_Ch = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 0] * m_Matrice_Performances[2, 0]; //car Pn_Gen = Pconso * GUE
      }
      else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
      {
        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(
          pData.Name,
          (int)(pData.Statut_Donnee_Ch),
          (int)(pData.Statut_Val_Pivot_Ch),
          pData.Val_Pabs_Ch,
          pData.Val_GUE_Ch,
          GUE_util_max_eau_de_nappe_eau_Ch,
          (int)(pData.Statut_Paux_Pivot_Ch),
          pData.Val_Paux_pc_Ch,
          pData.Pconsgaz_Ch,
          pData.Performance_Ch,
          pData.ValPaux_Ch,
          pData.COR_Ch,
        ref m_Val_Theta_Amont, ref m_Val_Theta_Aval, ref m_Matrice_Performances,
        ref m_Matrice_Pconsommation_gaz_Pleine_Charge, ref m_Matrice_Auxiliaires,
        (int)(pData.Theta_Aval_Eau_Eau_Ch), (int)(pData.Theta_Amont_Eau_Eau_Ch));

        // Groundwater reads column 1 of row 2, while glycol water reads column 0. Nominal output
        // is gas input times GUE at that pivot point.
        this.Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1]; // J6 : 22.4 kW (durant le cycle chaud)
        this.Pn_Gen_Ch = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1] * m_Matrice_Performances[2, 1]; //car Pn_Gen = Pconso * GUE
      }
      // If Sys_Thermo is neither glycol-water nor groundwater-water, no matrices are created here,
      // so m_Val_Theta_Amont must already exist or this throws.
      m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
      m_Nb_Theta_Aval = m_Val_Theta_Aval.Length; //en spec, ce sont m_Nb_Theta_Amont et m_Nb_Theta_Aval qui sont recalcules dans le code

      // CALCULS INTERMEDIAIRES
      // pertes de 40 deg. dans les calorifugeages
      // pertes d'addition Pgazma
      // pertes de cycle de combustion
      // Consommation Paux hors periode de fonctionnement              

      // Fournitures actives
      Pmax = this.Pn_Gen_Ch;

      // Conso auxiliaires
      m_Paux = Taux * this.Pconsogaz_Nom;

      // Cas des gene à GCP_LRequil non nul
      if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
      {


        // Valeurs par defaut
        if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
        {
          LRcontmin = LRContMin_Gaz_Default;
          CCP_LRcontmin = CCP_LRContMin_Gaz_Default;
          // dimensionnement;
          Paux0 = pData.Paux0;
          Deq = Deq_conventionnel;
          Pertes_40deg = pData.Pertes_40deg;
          if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
          {
            Rdt_comb = 0.8;
          }
          else
          {
            Rdt_comb = 0.92;
          }

          // Default auxiliary power is linear from 30 at 20 to 600 at 400. For example, Pn_Gen_Ch
          // = 100 gives 30 + 80 * 570 / 380 = 150.
          if (Pn_Gen_Ch <= 20)
          {
            Paux0 = 30;
          }
          else if ((Pn_Gen_Ch < 400))
          {
            Paux0 = 30 + (Pn_Gen_Ch - 20) * 570 / 380;
          }
          else
          {
            Paux0 = 600;
          }
        }
        // Valeurs justifiées
        else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
        {
          // Justified values are penalised against certified ones: LRcontmin is raised by 0.05 and
          // CCP is cut by 10 %. Deq rises to 0.7 and the losses grow by 10 %.
          LRcontmin = pData.LRcontmin_Ch + LRContMin_Correction;
          CCP_LRcontmin = pData.CCP_LRcontmin_Ch * CcpLRContMin_Correction;
          // dimensionnement;
          Paux0 = Taux_Correction * pData.Paux0;
          Deq = 0.7;
          Pertes_40deg = Taux_Correction * pData.Pertes_40deg;
          if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
          {
            Rdt_comb = CcpLRContMin_Correction * pData.Rdt_Comp;
          }
          else
          {
            Rdt_comb = 0.95 * pData.Rdt_Comp;
          }
        }
        // Valeurs certifiees
        else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
        {
          LRcontmin = pData.LRcontmin_Ch;
          CCP_LRcontmin = pData.CCP_LRcontmin_Ch;
          // dimensionnement;
          Paux0 = pData.Paux0;
          Deq = Deq_conventionnel;
          Pertes_40deg = pData.Pertes_40deg;
          Rdt_comb = pData.Rdt_Comp;
        }
        else
        {
          throw new System.Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");

        }

      }
      else
      {
        // In on/off cycling there is no continuous range, so LRcontmin = 1 sends all partial loads
        // through the cycling formula. Rdt_comb and Pertes_40deg take the default-value rules;
        // Paux0 is left unset, so it keeps its default.
        LRcontmin = 1.0;
        CCP_LRcontmin = 1.0;
        Pertes_40deg = pData.Pertes_40deg;
        Rdt_comb = (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur) ? 0.8 : 0.92;
      }


    }

    #endregion //Methodes_pour_la_lecture_des_donnees
    #endregion //Pointeur_de_methodes

    public void Initialise()
    {
      Convert_Donnees_Generateur();
      // Must follow Convert_Donnees_Generateur, which fixes Fonctionnement_Bruleur.
      if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
      }
      else if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
      }
      else
      {
        throw (new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté."));
      }
    }
    protected override void Calcul_Differencie(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
    {
      // Order matters: full-load performance sets the interpolation indices and weights, absorbed
      // power uses them, and output and part-load use the absorbed power.
      Calcul_Performance_Pleine_Charge(aTheta_aval);
      Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
      Calcul_Puissance_Fournie_Pleine_Charge();
      Calcul_Performance_Charge_Partielle(aRat_puiDispo);
    }
    #region Algorithme_de_Calcul


    private void Calcul_Puissance_Absorbee_Pleine_Charge(Double aRat_puiDispo)
    {
      Double l_CTheta_aval2 = 1 - m_CTheta_Av;
      Double l_CTheta_Amont2 = 1 - m_CTheta_Am;
      // Bilinear interpolation between the two bracketing downstream and upstream temperatures.
      // The indices are 1-based, hence the -1. With both weights at 0.5 the result is the average
      // of the four corners, then scaled by available power.
      m_Pconsogaz_pc = (l_CTheta_aval2 * l_CTheta_Amont2
      * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
      + l_CTheta_aval2 * m_CTheta_Am
      * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
      + m_CTheta_Av * l_CTheta_Amont2
      * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
      + m_CTheta_Av * m_CTheta_Am
      * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;
    }

    private void Calcul_Performance_Charge_Partielle(Double aRat_puiDispo)
    {
      // Dispatches through the delegate set in Initialise. Calling this before Initialise throws a
      // NullReferenceException, since the delegate starts null.
      if (m_Pfou_pc != 0 && this.Qreqact != 0)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
      }
      else
      {
        Calcul_Performance_Charge_Nulle(aRat_puiDispo);
      }
    }

    private void Calcul_Performance_Charge_Nulle(Double aRat_puiDispo)
    {
      m_Pgaz_LR = m_Paux * aRat_puiDispo;
    }

    private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(Double aRat_puiDispo)
    {
      // intermédiaires
      m_Pcomp_pc = m_Pconsogaz_pc - m_Paux * aRat_puiDispo;
      // Demand above full-load output is not served here. The uncovered part shows up later in
      // Qrest.
      m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);                 // Tient compte de la puissance dispo
      // Caps m_LR at 1 because m_Pfou_LR never exceeds m_Pfou_pc. This method is only reached when
      // m_Pfou_pc is non-zero.
      m_LR = m_Pfou_LR / m_Pfou_pc;                   // ratio de charge;                       

    }

    private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(Double aRat_puiDispo)
    {
      // Cas des générateurs avec lrcontmin < 100%
      Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

      // intermédiaires
      m_LR_rel = m_LR / LRcontmin;      

      // sortie pour le calcul des rendements charge partielles
      m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;
      // J157
      m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pconsogaz_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

      // Calcul en charge comprise entre puissance a LRcontmin et 100%
      // Q258 ... Q159 du GT4
      if (m_LR >= LRcontmin)
      {
        // With LRcontmin at 1, m_LR >= LRcontmin only at full load, where no part-load correction
        // applies.
        if (LRcontmin < 1)
        {
          // C158 
          m_GUE_LR_net = m_GUE_pc_net * m_CCP_LRcontmin_net;
        }
        else
        {
          // C158
          m_GUE_LR_net = m_GUE_pc_net;
        }
        m_Pgaz_LR = m_Pfou_LR / m_GUE_LR_net;
        // Q259
        m_Pgazma = 0;


      }
      // Calcul en charge comprise entre 0 et puissance a LRcontmin
      // Q268 ... Q275 du GT4
      else
      {
       
        // J284
        m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
        // Q270
        m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_rel;
        // Q271
        m_Pgazma = m_Pgaz_LRcontmin * Deq * m_LR_rel * (1 - m_LR_rel) / Dfou0 + Pertes_40deg / Rdt_comb * (1 - m_LR_rel);
      }
      // Auxiliaries are added separately from m_Pgaz_LR, so m_Pgaz_LR must stay free of them.
      m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;
    }

    private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(Double aRat_puiDispo)
    {
      // Cas des générateurs avec lrcontmin=100% //En themodynamique version Myriade, valant 1.0
      Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

      // intermédiaires
      m_LR_rel = m_LR / LRcontmin;
      

      // sortie pour le calcul des rendements charge partielles
      m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;
      // J157                         
      m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pconsogaz_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);
      
      m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
      // Written as 1 - (LRcontmin - m_LR) / LRcontmin, this equals m_LR / LRcontmin, so gas input
      // scales linearly with load below the continuous minimum.
      m_Pgaz_LR = m_Pgaz_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
      // The cycling loss term is zero at m_LR_rel = 0 and at m_LR_rel = 1 and peaks at 0.5; at 0.5
      // with Deq 0.5 and Dfou0 19 it adds m_Pgaz_LRcontmin * 0.5 * 0.25 / 19. The 40 degree losses
      // fall linearly to zero at full load.
      m_Pgazma = m_Pgaz_LRcontmin * Deq * m_LR_rel * (1 - m_LR_rel) / Dfou0 + Pertes_40deg / Rdt_comb * (1 - m_LR_rel);
      m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;
    }


    #endregion //Algorithme_de_Calcul
    #region Calcul_des_besoins

    protected override void Calcul_Final_Donnees_Sortie(Double aQreq)
    {
      // CONSOMMATIONS, puissance moyenne mensuelle (calculée précédemment)
      if (m_Pfou_pc == 0)
      {
        // Avoids dividing by zero when there is no full-load output, for example when the
        // generator is idle.
        Taux_Charge = 0;
      }
      else
      { Taux_Charge = m_Pfou_LR / m_Pfou_pc; }
      Q_cons = Data.Rdim * m_Pgaz_LR;
      Q_fou = Data.Rdim * m_Pfou_LR;
      // Yields NaN when both are zero, or infinity when only Q_cons is zero.
      Eta_eff = Q_fou / Q_cons;

      // Non-couvert :
      Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
      // Rejet... si la chaleur du comp est utile, on ne peut pas la rejeter sous forme dispersée...
      Phi_Rejet = Math.Min(0, (m_Pgaz_LR - m_Pfou_LR) * Data.Rdim);
      // Données de sortie          
      Pmax = m_Pfou_pc;
    }

    #endregion //Calcul_des_besoins
    #region IMoteur_Service_Chauffage

    public override RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
      get { return RT_Types_Fonctionnements_Generateur.Chauffage; }
    }

    public double Pn_Gen_Ch
    {
      get;
      private set;
    }

    public RT_Consommations_Energies Q_Cef_Ch
    {
      get;
      private set;
    }

    /// <summary>
    /// Fonction de calcul du chauffage.
    /// </summary>    
    /// <param name="aQreq">Besoin du generateur pour 1 systeme (W) à faire par le générateur.</param>
    /// <param name="aTheta_aval">Temperature de depart generateur (°C).</param>
    /// <param name="aRat_puiDispo">Ratio de puissance disponible.</param>  
    /// <returns>Energie fournie par le generateur.</returns> 
    public double Run_Ch(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
    {
      Q_Cef_Ch.Clear();
      Init_Variables();

      //Passage en mode calcul
      Qreqact = aQreq / pData.Rdim;

      // Calcul général
      if (
          aQreq == 0 ||
          aRat_puiDispo == 0 ||
        (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av) ||
        (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Am || aTheta_aval > Theta_Max_Av))
        )
      {
        // Consommation Paux                
        m_LR = 0;
        m_Pgaz_LR = aRat_puiDispo * Paux;
        // Puissance fournie
        m_Pfou_LR = 0;

      }
      else
      {
        Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
      }

      // Calcul Agrégé
      Calcul_Final_Donnees_Sortie(aQreq);

      // RETOUR PASSAGE MODE DIM
      // Puissance gaz
      Q_Cef_Ch[Id_En_Gen] = (m_Pgaz_LR * Data.Rdim);


      return Q_fou;
    }

      #endregion //IMoteur_Service_Chauffage
  }
}
