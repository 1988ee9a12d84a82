using System;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RentaRo;
using System.Xml.Serialization;

namespace T5_NORRIVAN_Chaudiere_numerique_SB4
{
  /// <summary>
  /// The engine finds this data class through this MEF export. The XmlRoot name must match the
  /// assembly name, and SB4_Moteur's DataType metadata refers to this class by its full name.
  /// </summary>
  [Export(typeof(IData_Source_Ballon_Base_Extension))]

  // Attention, cette ligne doit comporter le nom de l'assembly
  [XmlRoot("T5_NORRIVAN_Chaudiere_numerique_SB4")]
  public class SB4_Data : IData_Source_Ballon_Base_Extension
  {

    /// <summary>
    /// This property is fixed and not serialized, so the downstream fluid is always water whatever
    /// the input file holds.
    /// </summary>
    [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
    [XmlIgnore()]
    public E_Id_Fluide Id_Fl_Aval
    {
      get { return E_Id_Fluide.Eau; }
    }

    [RentaRo_Property(Title = "Index")]
    public Int32 Index { get; set; }

    [RentaRo_Property(Title = "Nom")]
    public String Name { get; set; }

    [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
    public Int32 Rdim { get; set; }

    /// <summary>
    /// This is fixed to domestic hot water and always has priority 1 in that function.
    /// </summary>
    [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
    [XmlIgnore()]
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
      get { return RT_Types_Fonctionnements_Generateur.ECS; }
    }

    [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
    [XmlIgnore()]
    public Int32 Idpriorite_Ecs
    {
      get { return 1; }
    }

    [RentaRo_Property(Title = "Puissance thermique nominale d'une chaudière numérique", Unit = "kW", Min = "0", Max = "+infini")]
    public Double Pnom_chaudiere { get; set; }

    [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés à une chaudière numérique", Unit = "W", Min = "0", Max = "+infini")]
    public Double Paux_chaudiere { get; set; }

    [RentaRo_Property(Title = "Puissance électrique des auxiliaires dédiés au délestage de l'installation", Unit = "W", Min = "0", Max = "+infini")]
    public Double Paux_delestage { get; set; }
  }

  // Attention la ligne suivante doit comporter le nom de l'assembly, le type de la classe SB4_Data.
  [Export(typeof(IMoteur_Generateur_Extension))]
  [ExportMetadata("DataType", "T5_NORRIVAN_Chaudiere_numerique_SB4.SB4_Data")]
  public class SB4_Moteur : IMoteur_Service_ECS, IMoteur_Generateur_Extension
  {
    /// <summary>
    /// Données d'entrée spécifiques aux chaudières numériques
    /// </summary>
    private SB4_Data _Data;

    #region IMoteur_Source_Ballon Membres

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
    public ISortieMoteur<Int32> Heure_Legal
    {
      get; set;
    }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
    public ISortieMoteur<RT_Mois> IMOIS
    {
      get; set;
    }

    public Int32 IdEcs_Seul
    {
      get; set;
    }

    /// <summary>
    /// Puissance nominale maximale à l'échelle du parc [W]
    /// </summary>
    public double Pn_Gen_Ecs
    {
      get; internal set;
    }

    /// <summary>
    /// Energies consommées nécéssaires à la production de l'énergie auxiliaire fournie
    /// </summary>
    public RT_Consommations_Energies Q_Cef_Ecs
    {
      get; internal set;
    }

    public Double R_fonctecs
    {
      get; internal set;
    }

    public Double Q_recup_SB4
    {
      get; internal set;
    }

    /// <summary>
    /// Méthode de simulation appelée à chaque pas de temps
    /// </summary>
    /// <param name="aQreq">Besoin ECS demandé [W]</param>
    /// <param name="aTheta_aval">Température en entrée du ballon [°C]</param>
    /// <param name="aRat_puiDispo">Ratio de puissance disponible</param>
    public Double Run_Ecs(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
    {
      // Puissance nominale maximale fournie par les chaudières SB-4 installés [W]
      var Pnmax = _Data.Rdim * _Data.Pnom_chaudiere * 1000.0;

      // Besoin ECS nominal
      double Best;
      // At or above 45 °C there is no need left. Below it, the need is scaled by (45 - θ)/(55 -
      // θ), and the divisor stays positive because θ < 45. Example: aQreq = 1000 W at θ = 15 °C
      // gives Best = 1000 × 30/40 = 750 W.
      if (aTheta_aval >= 45.0)
      {
        Best = 0.0;
      }
      else
      {
        // les besoins sont calculées à 55°C en entrée du ballon
        // la demande d'eau chaude finale se fait à 45°C
        // (55-Texpl) est donc le dTCS thermostatique de cette température
        // (45-Texpl) est donc le dTCS réel
        // le ratio entre les 2 énonce (dTCS/lambda_TCS), d'où la formule ci-dessous :
        Best = aQreq * ((45.0 - aTheta_aval) / (55.0 - aTheta_aval));
      }

      // Puissance fournie : la puissance nominale est plafonnée à la puissance nominale maximale
      var Pn = Math.Min(Best, Pnmax);

      // Taux d'utilisation :
      double Trpn = Pn / Pnmax;

      // Puissances électriques absorbées : pour chaque bi-chaudière
      double Waux = _Data.Paux_delestage * (1.0 - Trpn) + _Data.Paux_chaudiere * _Data.Rdim;

      // Recopie des données vers l'interface
      Q_Cef_Ecs[RT_Types_Energies.Electricite] = 0.0;        // Gestion des sorties du calcul (non avancé sur le génerateur mais à préciser pour le service ECS)
      // Trpn = Pn / Pnmax, where Pnmax = Rdim × Pnom_chaudiere × 1000 is in W. Initialise requires
      // Rdim ≥ 1 and Pnom_chaudiere > 0, so it must run before Run_Ecs to keep this division
      // finite. With Best ≥ 0, Trpn lies in [0, 1]. Example: Best = 750 W against Pnmax = 500 W
      // gives Pn = 500 W and Trpn = 1.
      R_fonctecs = Trpn;                              // Taux d'utilisation de la puissance nominale
      Phi_vc = 0.0;                                   // Perte sur - injection dans la ventilation (sera à gérer au niveau du service ECS)
      Q_cons = 0.0;                                   // Non calculé
      Q_fou = Pn;                                     // Puissance utile
      // This adds up over every call, and nothing in this class resets it. Callers read it as a
      // running total, not a per-step value.
      Q_recup_SB4 += Pn;                              // cumul de l'énergie utile (utilisé dans l'enregistreur du plan de comptage en remplacement de Q_fou qui n'est pas calculé (à cause de SB-1))
      Qprelec = 0.0;                                  // Non calculé
      // This is the part of the need above the bank's capacity, for example 750 - 500 = 250 W. It
      // is zero whenever Best ≤ Pnmax.
      Qrest = Best - Pn;                              // Puissance restante
      Taux_Charge = Trpn;                             // Taux de charge
      // The load-shedding auxiliaries scale with the unused share, while each boiler's own
      // auxiliaries always count. Example: Paux_delestage = 100 W, Trpn = 0.25, Paux_chaudiere =
      // 20 W, Rdim = 3 gives 75 + 60 = 135 W.
      Waux_Pro = Waux;                                // Auxiliaires produits
      // Like Pnmax, this is multiplied by 1000 to convert Pnom_chaudiere from kW to W.
      Pn_Gen_Ecs = _Data.Pnom_chaudiere * _Data.Rdim * 1000.0; // Pnom * Rdim
      // The maximum available is reported as the power actually delivered this step, not Pnmax.
      Pmax = Pn;                                      // Puissance disponible maximale [W]

      return Pn;
    }

    /// <summary>
    /// Constructeur
    /// </summary>
    public SB4_Moteur()
    {
      // The consumption table is created here because Run_Ecs writes into it without checking for
      // null.
      this.Q_Cef_Ecs = new RT_Consommations_Energies();
    }

    /// <summary>
    /// Destructeur
    /// </summary>
    ~SB4_Moteur()
    {
      // This runs only at finalization and just drops the reference.
      this.Q_Cef_Ecs = null;
    }

    public NORBEMEX_Data_Generateur Data
    {
      get { return _Data; }
      // The cast throws if the host assigns any data object other than SB4_Data.
      set { _Data = (SB4_Data)value; }
    }

    public RT_Types_Energies Id_En_Gen
    {
      get { return RT_Types_Energies.Electricite; }
    }

    public Double Phi_vc
    { get; internal set; }

    public Double Pmax
    { get; internal set; }

    public Double Q_cons
    { get; internal set; }

    public Double Q_fou
    { get; internal set; }

    public Double Theta_amb
    { get; set; }

    public Double Waux_Pro
    { get; internal set; }

    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
      get { return RT_Types_Fonctionnements_Generateur.ECS; }
    }

    public Double Qprelec
    { get; internal set; }

    public Double Qrest
    { get; internal set; }

    public Double Taux_Charge
    {
      get; internal set;
    }

    #region IMoteur_Generateur Membres

    /// <summary>
    /// Sur le pas de temps horaire (OnNewHour)
    /// </summary>
    public void Init_OnNewHour(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Initialisation du moteur
    /// </summary>
    public void Initialise()
    {
      // Vérification de la cohérence des données saisies
      if (this._Data.Rdim < 1)
        throw new Exception(string.Format("Le nombre de chaudière numérique (Rdim) saisie dans {0} doit être positif et au minimum de 1.", this._Data.Name));
      // Paux_chaudiere and Paux_delestage are checked in the same way, so zero is rejected here
      // even though their declared Min is 0.
      if (this._Data.Pnom_chaudiere <= 0.0)
        throw new Exception(string.Format("La puissance thermique nominale d'une chaudière numérique (Pnom_chaudière) saisie dans {0} doit être supérieure à 0.", this._Data.Name));
      if (this._Data.Paux_chaudiere <= 0.0)
        throw new Exception(string.Format("La puissance électrique des auxiliaires dédiés à une chaudière numérique (Paux_chaudière) saisie dans {0} doit être supérieure à 0.", this._Data.Name));
      if (this._Data.Paux_delestage <= 0.0)
        throw new Exception(string.Format("La puissance électrique des auxiliaires dédiés au délestage de l'installation (Paux_delestage) saisie dans {0} doit être supérieure à 0.", this._Data.Name));
    }

    /// <summary>
    /// A la fin du service/lot (pour sauvegarde des résultats)
    /// </summary>
    public void Termine(object sender, EventArgs e)
    {
      // No end-of-run saving is done; the running total is kept in Q_recup_SB4.
      ;
    }

    #endregion IMoteur_Generateur Membres

    #endregion
  }
}
