namespace RT2012.Extensions.Groupe
{
  using System;
  using System.Collections.Generic;

  using RT2012.Extensions.Ventilateur_Local;

  /// <summary>
  /// Interface du calcul des pertes recuperables dans le traitement d'air
  /// </summary>
  public interface IMoteur_Calcul_Pertes_Recuperable
  {
    /// <summary>
    /// Pertes recuperables dans la veine secondaire / cat Froid
    /// </summary>
    double Phi_pertes_vc_2nd_e { get; set; }

    /// <summary>
    /// Pertes recuperables dans la veine secondaire / cat Chaud
    /// </summary>
    double Phi_pertes_vc_2nd { get; set; }

    /// <summary>
    /// Part dans la veine secondaire des VHV du grs dans la categorie froid
    /// </summary>
    double Phi_Vent_loc_amb { get; set; }

    /// <summary>
    /// Puissance des auxiliaires du groupe pour les pertes recuperables
    /// </summary>
    double Phi_Aux_Vc_2nd { get; set; }

    /// <summary>
    /// Copy
    /// </summary>
    /// <param name="aId_Gr">index du groupe</param>
    void Copy(int aId_Gr);

    /// <summary>
    /// Run
    /// </summary>
    /// <param name="sender">sender</param>
    /// <param name="e">eventargs</param>
    void Run(object sender, EventArgs e);

    /// <summary>
    /// Recupere les pertes de la veine primaire
    /// </summary>
    /// <param name="aQreq_Ch">pertes Primaire</param>
    void Receive_Pertes_vc_Prim_e(Dictionary<int, double> aQreq_Ch);

    /// <summary>
    /// Recupere les pertes de la veine primaire
    /// </summary>
    /// <param name="aPertes">pertes Primaire</param>
    void Receive_Pertes_vc_Prim(Dictionary<int, double> aPertes);

    /// <summary>
    /// Recupere les pertes des circulateurs de la veine primaire
    /// </summary>
    /// <param name="aPertes">circulateurs du prim</param>
    void Receive_Pertes_vc_Circ_Prim(Dictionary<int, double> aPertes);

    /// <summary>
    /// Recupere les pertes du gen non climatise
    /// </summary>
    /// <param name="aPertes">pertes du gen</param>
    void Receive_Pertes_Gen_amb(Dictionary<int, double> aPertes);

    /// <summary>
    /// Recupere les pertes du pcad non climatise
    /// </summary>
    /// <param name="aPertes">pertes du pcad</param>
    void Receive_Pertes_PCAD_amb(Dictionary<int, double> aPertes);

    /// <summary>
    /// Sommation des puissances thermiques des VHV du GRS dans le bon cas (cat Ch ou cat Fr)
    /// </summary>
    /// <param name="a_COMETH_Groupe">le groupe</param>
    void Get_Phi_From_Vent_Loc(IMoteur_Groupe a_COMETH_Groupe);
  }
}
