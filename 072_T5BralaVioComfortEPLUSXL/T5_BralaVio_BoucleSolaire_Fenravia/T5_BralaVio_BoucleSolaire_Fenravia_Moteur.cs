/**
* \file T5_BralaVio_BoucleSolaire_Fenravia_Moteur.cs
* \brief Définition du moteur du composant
* \note Fenravia solar loop of the Comfort E PLUS XL module (072), which checks that its
*       generator 0 is this data class and reads its Pmax, Phi_vc and Taux_Charge as
*       irradiance, Alpha and Beta; written after the Talvevel solar loop (057), the same
*       pseudo-generator template.
*/

namespace T5_BralaVio_BoucleSolaire_Fenravia
{
  using System;

  using RentaRo;

  using RT2012.Extensions;
  using RT2012.Extensions.Boucle_Solaire;
  using RT2012.Extensions.PlugOut;

  using System.ComponentModel.Composition;

  /// <summary>
  /// Définition du moteur du composant
  /// </summary>
  [ExportMetadata("DataType", "T5_BralaVio_BoucleSolaire_Fenravia.T5_BralaVio_BoucleSolaire_Fenravia_Data")]
  [Export(typeof(IMoteur_Generateur_Extension))]
  internal class T5_BralaVio_BoucleSolaire_Fenravia_Moteur : IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Boucle_Solaire
  {
    /// <summary>
    ///  Données du generateur
    /// </summary>
    public T5_BralaVio_BoucleSolaire_Fenravia_Data _Data;
    /// <summary>
    /// This second data field is never assigned or read in this class; only _Data is used by the
    /// run methods.
    /// </summary>
    public T5_BralaVio_BoucleSolaire_Fenravia_Data _T5_BralaVio_BoucleSolaire_Fenravia_Data;

    /// <summary>
    /// Constructeur
    /// </summary>
    public T5_BralaVio_BoucleSolaire_Fenravia_Moteur()
    {
      // Both consumption objects are created here so that the run methods can index them without a
      // null check.
      this.Q_Cef_Ecs = new RT_Consommations_Energies();
      this.Q_Cef_Ch = new RT_Consommations_Energies();
    }
    /// <summary>
    /// Destructeur
    /// </summary>
    ~T5_BralaVio_BoucleSolaire_Fenravia_Moteur()
    {
	  Q_Cef_Ecs = null;
	  Q_Cef_Ch = null;
    }

    public double Theta_amb { get; set; }
    public RT_Types_Energies Id_En_Gen { get; set; }
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

    public double Qrest { get; set; }
    public double Phi_vc { get; set; }
    public double Qprelec { get; set; }
    public double Waux_Pro { get; set; }
    public double Pmax { get; set; }
    public double Q_cons { get; set; }
    public double Taux_Charge { get; set; }
    public double Q_fou { get; set; }

    public double Pn_Gen_Ch { get; set; }
    public RT_Consommations_Energies Q_Cef_Ch { get; set; }

    public int IdEcs_Seul { get; set; }
    public double Pn_Gen_Ecs { get; set; }
    public double R_fonctecs { get; set; }
    public RT_Consommations_Energies Q_Cef_Ecs { get; set; }

    /// <summary>
    /// Masques proches du capteurs
    /// </summary>
    public int[] Id_Mas { get; set; }
    public int Id_Ori { get; set; }
    public double Isr_star { get; set; }

    public IMoteur_Masque_Collection Masque_Collection { get; set; }


    /// <summary>
    /// The setter casts directly, so passing any other NORBEMEX_Data_Generateur type throws
    /// InvalidCastException; the run methods also fail while _Data is still null.
    /// </summary>
    public NORBEMEX_Data_Generateur Data
    {
      set { _Data = (T5_BralaVio_BoucleSolaire_Fenravia_Data)value; }
      get { return (_Data); }
    }
    public double p_p { get; set; }
    public double p_sol { get; set; }

    /// <summary>
    /// Initialisation 
    /// Est appelé en début de chaque pas de temps horaire
    /// </summary>
    public void Init_OnNewHour(object sender, EventArgs e)
    {

    }

    public void Initialise()
    {
    }

    public void Termine(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Every hot-water call resets the outputs and returns 0, so the loop never delivers energy
    /// whatever aQreq is.
    /// </summary>
    public double Run_Ecs(double	aQreq,double aTheta_aval, double aRat_puiDispo)
    {

      Qrest = 0;
      Qprelec = 0;
      Waux_Pro = 0;    
      Q_cons = 0;
      Q_fou = 0;
      p_p = 0;
      p_sol = 0;

      Pn_Gen_Ecs = 0;
      R_fonctecs = 0;
      Q_Cef_Ecs[RT_Types_Energies.Electricite] = 0;

      // Phi_vc and Taux_Charge are reused to carry the azimuth and the tilt out of the component,
      // e.g. Alpha 180 gives Phi_vc 180, and Pmax carries Isr_star; they are not a power or a load
      // ratio here.
      Phi_vc = _Data.Alpha;
      Taux_Charge = _Data.Beta;
      Pmax = Isr_star;


      double endQ = 0;
     return endQ;
    }
    /// <summary>
    /// Unlike Run_Ecs, this sets Phi_vc, Taux_Charge and Pmax to 0, so orientation and irradiance
    /// appear only after a hot-water run.
    /// </summary>
    public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      Qrest = 0;
      Phi_vc = 0;
      Qprelec = 0;
      Waux_Pro = 0;
      Pmax = 0;
      Q_cons = 0;
      Taux_Charge = 0;
      Q_fou = 0;
      Pn_Gen_Ch = 0;
      Q_Cef_Ch[RT_Types_Energies.Electricite] = 0;

      double endQ = 0;
      return endQ;
    }

  }
}
