using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace T5_ELTEDOR_MYRIADE
{
  /// <summary>
  /// Exported through MEF as a storage production extension; the metadata ties it to its data type.
  /// </summary>
  [Export(typeof(IMoteur_Production_Stockage_Extension))]
  [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Ballon_Data")]
  class T5_ELTEDOR_MYRIADE_Ballon : IMoteur_Production_Stockage_Extension
  {
    #region constructor

    public T5_ELTEDOR_MYRIADE_Ballon()
    {
      this.Q_Cef_Ecs = new RT_Consommations_Energies();
      this.Q_Cef_Ch = new RT_Consommations_Energies();
    }
    #endregion constructor

    internal int enum_test;


    #region Properties

    [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
    public ISortieMoteur<double> Theta_ext { get; set; }

    [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
    public ISortieMoteur<double> theta_cw { get; set; }

    //% Numéro de l'heure légale
    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
    public ISortieMoteur<int> h_leg { get; set; }

    #endregion Properties

    public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

    #region Class

    private T5_ELTEDOR_MYRIADE_Ballon_Data _Data;

    public int Index
    {
      get
      {
        return _Data.Index;
      }
      set
      {
        _Data.Index = value;
      }
    }

    public string Name
    {
      get
      {
        return _Data.Name;
      }
      set
      {
        _Data.Name = value;
      }
    }

    public NORBEMEX_Data_Generateur Data
    {
      get
      {
        return _Data;
      }
      set
      {
        _Data = (T5_ELTEDOR_MYRIADE_Ballon_Data)value;
      }
    }

    public RT_Types_Energies Id_En_Gen { get; set; }

    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
      get
      {
        //Stockage = DHW storage
        return RT_Types_Fonctionnements_Generateur.ECS;
      }
    }


    #endregion Class

    public double Phi_vc { get; set; }

    public double Pmax { get; set; }

    public double Q_cons { get; set; }

    public double Q_fou { get; set; }

    public double Qprelec { get; set; }

    public double Qrest { get; set; }

    public double Taux_Charge { get; set; }

    public double Theta_amb { get; set; }

    public double Waux_Pro { get; set; }

    public double Pn_Gen_Ch { get; set; }

    public RT_Consommations_Energies Q_Cef_Ch { get; set; }

    //Chauffage
    public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      return 0;
    }

    //ECS
    public int IdEcs_Seul { get; set; }

    public double Pn_Gen_Ecs { get; set; }

    public RT_Consommations_Energies Q_Cef_Ecs { get; set; }

    public double R_fonctecs { get; set; }

    public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      Q_Cef_Ecs.Clear();
      // The demand is scaled down to one unit and the outputs below are scaled back up by Rdim.
      aQreq = aQreq / _Data.Rdim;
      if (_Data.Type_prod_stockage == T5_ELTEDOR_MYRIADE_Ballon_Data.E_type_prod.ballon_base_plus_appoint_integre)
      {
        this.Run_Ecs_ballon_base_appoint_integre(aQreq, aTheta_aval, aRat_puiDispo);
        // Generateur_Ballon must hold at least two entries: index 0 is the base heater and index 1
        // is the backup heater.
        this.Phi_vc = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc) * _Data.Rdim + _Data.ballon_sto.Pe_tot * _Data.Rdim;
      }
      else if (_Data.Type_prod_stockage == T5_ELTEDOR_MYRIADE_Ballon_Data.E_type_prod.ballon_base_plus_appoint_dans_stockage_separe)
      {
        this.Run_Ecs_ballon_base_appoint_separe(aQreq, aTheta_aval, aRat_puiDispo);
        this.Phi_vc = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc) * _Data.Rdim + (_Data.ballon_sto.Pe_tot + _Data.ballon_sto_appoint.Pe_tot) * _Data.Rdim;
      }

      this.Q_Cef_Ecs[this.Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
      this.Q_Cef_Ecs[this.Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] = this.Q_Cef_Ecs[this.Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;

      // Backup consumption and auxiliary energy are also multiplied by the backup generator's own
      // Rdim.
      this.Q_cons = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons * this.Generateur_Ballon[1].Generateur_Pour_Stockage.Data.Rdim) * _Data.Rdim;
      this.Q_fou = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou) * _Data.Rdim;
      this.Waux_Pro = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro * this.Generateur_Ballon[1].Generateur_Pour_Stockage.Data.Rdim) * _Data.Rdim;
      // Sets Phi_vc except in separate mode, where the value above already includes the backup
      // tank's losses.
      if (_Data.Type_prod_stockage != T5_ELTEDOR_MYRIADE_Ballon_Data.E_type_prod.ballon_base_plus_appoint_dans_stockage_separe)
        this.Phi_vc = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc + this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc) * _Data.Rdim + _Data.ballon_sto.Pe_tot * _Data.Rdim;
      this.Qprelec = 0;
      this.Taux_Charge = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
      return this.Q_fou;
    }

    //% Calcul par moteur de calcul
    //% Bilan du besoin à l'instant n
    public void Run_Ecs_ballon_base_appoint_integre(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      //% Partie du calcul du besoin
      //% On calcul le besoin nécessaire en bas dans la source amont est une production thermodynamique
      //% On effectue l'analyse du besoin du ballon
      if (this.Generateur_Ballon[0].Generateur_Pour_Stockage is IMoteur_Generateur_Thermodynamique)
        _Data.gestion_base.Run_ballon_integre(_Data.ballon_sto, aQreq,
          theta_cw.Valeur, aTheta_aval, h_leg.Valeur, (this.Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Generateur_Thermodynamique).Source_Amont as T5_ELTEDOR_MYRIADE);
      //% On calcul le besoin nécessaire en bas dans la source amont est une production thermodynamique
      else
        _Data.gestion_base.Run_ballon_integre(_Data.ballon_sto, aQreq,
          theta_cw.Valeur, aTheta_aval, h_leg.Valeur, (this.Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Generateur_Thermodynamique).Source_Amont as T5_ELTEDOR_MYRIADE);

      //% On réalise le calcul pour la zone de chauffe de base (ECS rapide)
      Generateur_Ballon[0].Run_Ecs(_Data.gestion_base.Qreq_sto_base, _Data.ballon_sto.calcul_temp_moyenne_echangeur(0), 1);
      //% Réalisation d'une itération 
      _Data.ballon_sto.iteration_finale_integre(0, Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou);
      //% Calcul du besoin nécessaire en zone appoint
      _Data.gestion_appoint.Run(_Data.ballon_sto, _Data.gestion_base.V_p, h_leg.Valeur);

      //% On réalise le fonctionnement de l'appoint.
      Generateur_Ballon[1].Run_Ecs(_Data.gestion_appoint.Qreq_sto_ap, _Data.ballon_sto.calcul_temp_moyenne_echangeur(1), 1);
      //% Réalisation d'une itération 
      _Data.ballon_sto.iteration_finale_integre(1, Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou);

      // The order is base demand, base heating, backup demand, then backup heating; the backup
      // reads the tank after the base heat is applied.
      if (Math.Round(_Data.ballon_sto.thetabz[4],8) >= _Data.ballon_sto.thetac_ap)
      {
        _Data.ballon_sto.nbh_Tcons = 0;
      }
      else
      {
        _Data.ballon_sto.nbh_Tcons = _Data.ballon_sto.nbh_Tcons + 1;
      }
      // More than 168 hours in a row below the backup setpoint stops the simulation with an
      // exception.
      if (_Data.ballon_sto.nbh_Tcons > 168)
      {
        throw (new ArgumentException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne."));
      }
      // One entry per call; Qfou_tot holds 8765 entries, so calls beyond that overflow the array.
      Qfou_tot[enum_test] = _Data.gestion_base.theta_entrant;
      enum_test++;
    }

    //% Bilan du besoin à l'instant n avec ballon séparé
    public void Run_Ecs_ballon_base_appoint_separe(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      //% Partie du calcul du besoin
      //% On calcul le besoin nécessaire en bas dans la source amont est une production thermodynamique
      //% On effectue l'analyse du besoin du ballon
      if (this.Generateur_Ballon[0].Generateur_Pour_Stockage is IMoteur_Generateur_Thermodynamique)
        _Data.gestion_base.Run_ballon_separe(_Data.ballon_sto, _Data.ballon_sto_appoint, aQreq,
          theta_cw.Valeur, aTheta_aval, h_leg.Valeur, (this.Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Generateur_Thermodynamique).Source_Amont as T5_ELTEDOR_MYRIADE);
      //% On calcul le besoin nécessaire en bas dans la source amont est une production thermodynamique
      else
        _Data.gestion_base.Run_ballon_separe(_Data.ballon_sto, _Data.ballon_sto_appoint, aQreq,
          theta_cw.Valeur, aTheta_aval, h_leg.Valeur, (this.Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Generateur_Thermodynamique).Source_Amont as T5_ELTEDOR_MYRIADE);
      //% On réalise le calcul pour la zone de chauffe de base (ECS rapide)
      Generateur_Ballon[0].Run_Ecs(_Data.gestion_base.Qreq_sto_base, _Data.ballon_sto.calcul_temp_moyenne_echangeur(0), 1);
      //% Calcul du besoin nécessaire en zone appoint
      _Data.gestion_appoint.Run(_Data.ballon_sto_appoint, _Data.gestion_base.V_p, h_leg.Valeur);
      //% On réalise le fonctionnement de l'appoint.

      Generateur_Ballon[1].Run_Ecs(_Data.gestion_appoint.Qreq_sto_ap, _Data.ballon_sto_appoint.calcul_temp_moyenne_echangeur(1), 1);
      //% Réalisation d'une itération 
      this._Data.ballon_sto.iteration_finale_separe(0, Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou);
      //% Réalisation d'une itération 
      this._Data.ballon_sto_appoint.iteration_finale_separe(1, Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou * Generateur_Ballon[1].Generateur_Pour_Stockage.Data.Rdim);
      Qfou_tot[enum_test] = _Data.gestion_base.theta_entrant;
      enum_test++;
    }

    public void Init_OnNewHour(object sender, EventArgs e)
    {
      _Data.ballon_sto.theta_ambiant = Theta_amb;
      _Data.ballon_sto.Init_OnNewHour();

      //% Si ballon séparé on applique également la mise à jour de la température la température du ballon d'appoint
      if (_Data.Type_prod_stockage == T5_ELTEDOR_MYRIADE_Ballon_Data.E_type_prod.ballon_base_plus_appoint_dans_stockage_separe)
      {
        _Data.ballon_sto_appoint.theta_ambiant = Theta_amb;
        // The backup tank is updated only in the separate layout.
        _Data.ballon_sto_appoint.Init_OnNewHour();
      }
    }
    //% Fonction d'initialisation du ballon

    internal double[] Qfou_tot = new double[8765];
    /// <summary>
    /// Hysteresis defaults must be set before the tanks are initialised and before the first hour
    /// runs.
    /// </summary>
    public void Initialise()
    {
      _Data.ballon_sto.UA_s = _Data.UA_s;
      _Data.gestion_base.Initialize();
      _Data.gestion_appoint.Initialize();
      _Data.ballon_sto.Initialize();

      //% Si ballon séparé on initialise également le ballon d'appoint
      if (_Data.Type_prod_stockage == T5_ELTEDOR_MYRIADE_Ballon_Data.E_type_prod.ballon_base_plus_appoint_dans_stockage_separe)
      {
        _Data.ballon_sto_appoint.UA_s = _Data.UA_s_appoint;
        _Data.ballon_sto_appoint.Initialize();
      }
    }

    public void Termine(object sender, EventArgs e)
    {

    }

  }
}
