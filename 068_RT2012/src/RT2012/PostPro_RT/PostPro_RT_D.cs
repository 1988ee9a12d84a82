/*
 * Runs the D post-processing pass for a project. It builds the D output tree of buildings, zones
 * and groups once, flattens its zones and groups into lists, and pairs each entry by Index with
 * its engine output object in parallel arrays. Hour-end and finalization handlers are attached to
 * Cadenceur while m_PostPro_RT.Post_Traitement() runs, and they pass each pair to
 * PostPro_RT_Calcul_Zone_D and PostPro_RT_Calcul_Groupe_D. The final handler decides, by
 * calculation mode and group type, which saved ThDB or ThDC results feed O_Dies, O_NbDegresHeures
 * and O_PPDMoyen. In CalculD_CE1 mode, when a C pass exists, it also adds annual zone Cep values
 * into the C BEPOS balances.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Entree.Bat;
using RT2012.Sortie.RT_Data_Sortie_D;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Typologie;

namespace RT2012.PostPro_RT
{
  // NP: Classe qui fait le pont entre le code notre code global et le code de la troisiemece partie.
  // Gestion des événements Evemegents on etc...
  internal class PostPro_RT_D : COMETH_Objet
  {
    /// <summary>
    /// Set on each Run. The final handler reads it to choose which steps run.
    /// </summary>
    RT2012.Extensions.Enums.E_Mode_de_calcul m_Mode_Calcul;
    RT_Data_Sortie_Projet m_RT_Data_Sortie_Projet;
    /// <summary>
    /// Element i of this array is the engine output matched to element i of
    /// m_RT_Data_Sortie_Groupe_D_Global_Collection, and the zone array pairs with the zone list in
    /// the same way.
    /// </summary>
    COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
    COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
    /// <summary>
    /// These flat lists are in building, then zone, then group order, which is the order the
    /// handlers iterate.
    /// </summary>
    List<RT_Data_Sortie_Zone_D> m_RT_Data_Sortie_Zone_D_Global_Collection;
    List<RT_Data_Sortie_Groupe_D> m_RT_Data_Sortie_Groupe_D_Global_Collection;
    PostPro_RT m_PostPro_RT;
    PostPro_RT_Calcul_Groupe_D m_PostPro_RT_Calcul_Groupe_D;
    PostPro_RT_Calcul_Zone_D m_PostPro_RT_Calcul_Zone_D;
    public PostPro_RT_D(PostPro_RT aPostPro_RT)
    {
      m_PostPro_RT = aPostPro_RT;

      m_PostPro_RT_Calcul_Groupe_D = new PostPro_RT_Calcul_Groupe_D();
      m_PostPro_RT_Calcul_Zone_D = new PostPro_RT_Calcul_Zone_D();
    }
    /// <summary>
    /// Mirrors the project input tree into new D output objects and fills both flat lists in the
    /// same walk.
    /// </summary>
    private void Creation_Data_Sortie_D(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_D> aData_Sortie_Batiment_D_Collection)
    {
      m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
      m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();

      foreach (RT_Data_Batiment itemBatiment in aRT_Data_Projet.Batiment_Collection)
      {
        RT_Data_Sortie_Batiment_D aBatiment_D = new RT_Data_Sortie_Batiment_D();
        aBatiment_D.Index = itemBatiment.Index;
        aBatiment_D.Name = itemBatiment.Name;
        aData_Sortie_Batiment_D_Collection.Add(aBatiment_D);
        foreach (RT_Data_Zone itemZone in itemBatiment.Zone_Collection)
        {
          RT_Data_Sortie_Zone_D aZone_D = new RT_Data_Sortie_Zone_D();
          aZone_D.Typologie = itemZone.Typologie;
          aZone_D.Index = itemZone.Index;
          aZone_D.Name = itemZone.Name;
          aBatiment_D.Data_Sortie_Zone_D_Collection.Add(aZone_D);
          m_RT_Data_Sortie_Zone_D_Global_Collection.Add(aZone_D);
          foreach (RT_Data_Groupe itemGroupe in itemZone.Groupe_Collection)
          {
            RT_Data_Sortie_Groupe_D aGroupe_D = new RT_Data_Sortie_Groupe_D();
            aGroupe_D.Index = itemGroupe.Index;
            aGroupe_D.Name = itemGroupe.Name;
            aGroupe_D.O_SHAB = itemGroupe.SHAB;
            aGroupe_D.O_SURT = itemGroupe.SURT;
            // Zone SHAB and SURT are the sums over the zone's groups.
            aZone_D.O_SHAB += itemGroupe.SHAB;
            aZone_D.O_SURT += itemGroupe.SURT;
            // A CE1 group is CE1_Non_Climatise only when Is_Climatise is Non, and CE1_Climatise
            // otherwise. Any group that is not CE1 becomes CE2.
            if ((itemGroupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1))
              if (itemGroupe.Is_Climatise == RT2012.Extensions.RT_Oui_Non.Non)
                aGroupe_D.O_Type_Groupe = E_Type_Groupe.CE1_Non_Climatise;
              else
                aGroupe_D.O_Type_Groupe = E_Type_Groupe.CE1_Climatise;
            else
              aGroupe_D.O_Type_Groupe = E_Type_Groupe.CE2;
            aZone_D.Data_Sortie_Groupe_D_Collection.Add(aGroupe_D);
            m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(aGroupe_D);
          }
        }
      }
    }

    internal void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aCOMETH_Sortie_Projet, ref RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, E_Mode_de_calcul aMode)
    {
      m_RT_Data_Sortie_Projet = aRT_Data_Sortie_Projet;
      // The tree is created only on the first Run for a project output. Later Runs, in other
      // modes, reuse the same D objects, so values saved in one pass, such as the ThDB and ThDC
      // copies, stay available to the next.
      if (aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection.Count == 0)
      {
        Creation_Data_Sortie_D(aRT_Data_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection);
      }
      m_Mode_Calcul = aMode;

      int lNb_Groupe;
      int lNb_Zone;

      // When the tree already exists, the flat lists are rebuilt from it in the same building,
      // zone, group order used at creation, so indexes stay consistent.
      if (m_RT_Data_Sortie_Groupe_D_Global_Collection == null)
      {
        m_RT_Data_Sortie_Groupe_D_Global_Collection = new List<RT_Data_Sortie_Groupe_D>();
        foreach (RT_Data_Sortie_Batiment_D itemBatiment in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
          foreach (RT_Data_Sortie_Zone_D itemZone in itemBatiment.Data_Sortie_Zone_D_Collection)
            foreach (RT_Data_Sortie_Groupe_D itemGroupe in itemZone.Data_Sortie_Groupe_D_Collection)
              m_RT_Data_Sortie_Groupe_D_Global_Collection.Add(itemGroupe);
      }
      if (m_RT_Data_Sortie_Zone_D_Global_Collection == null)
      {
        m_RT_Data_Sortie_Zone_D_Global_Collection = new List<RT_Data_Sortie_Zone_D>();
        foreach (RT_Data_Sortie_Batiment_D itemBatiment in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection)
          foreach (RT_Data_Sortie_Zone_D itemZone in itemBatiment.Data_Sortie_Zone_D_Collection)
            m_RT_Data_Sortie_Zone_D_Global_Collection.Add(itemZone);
      }

      lNb_Groupe = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;

      m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNb_Groupe];

      lNb_Zone = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;

      m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNb_Zone];


      List<COMETH_Data_Sortie_Groupe> lData_Sortie_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();
      List<COMETH_Data_Sortie_Zone> lData_Sortie_Zone_Collection = new List<COMETH_Data_Sortie_Zone>();
      // The engine outputs are flattened the same way so that they can be looked up by Index.
      foreach (COMETH_Data_Sortie_Batiment itemBatiment in aCOMETH_Sortie_Projet.Data_Sortie_Batiment_Collection)
        foreach (COMETH_Data_Sortie_Zone itemZone in itemBatiment.Data_Sortie_Zone_Collection)
        {
          lData_Sortie_Zone_Collection.Add(itemZone);
          foreach (COMETH_Data_Sortie_Groupe itemGroupe in itemZone.Data_Sortie_Groupe_Collection)
            lData_Sortie_Groupe_Collection.Add(itemGroupe);
        }

      // List.Find returns null when no engine group has a matching Index, and that null is then
      // what the handlers receive for the slot.
      for (int lGroupe_Num = 0; lGroupe_Num < lNb_Groupe; lGroupe_Num++)
        m_Data_Groupe_Sortie_Collection[lGroupe_Num] =
          lData_Sortie_Groupe_Collection.Find(aItemGroupe => aItemGroupe.Index == m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].Index);

      for (int lZone_Num = 0; lZone_Num < lNb_Zone; lZone_Num++)
        m_Data_Zone_Sortie_Collection[lZone_Num] =
          lData_Sortie_Zone_Collection.Find(aItemZone => aItemZone.Index == m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Index);

      lData_Sortie_Zone_Collection = null; ;
      lData_Sortie_Groupe_Collection = null;

      // The handlers must be attached before Post_Traitement runs and removed after it. Removing
      // works with a new EventHandler because delegates compare equal when they share a target and
      // a method.
      Cadenceur.OnEndHour += new EventHandler(this.Post_Traitement_Horaire);
      Cadenceur.OnFinalization += new EventHandler(this.Post_Traitement_Final);

      // O_Shon_RT is filled in before post-processing starts.
      Calcul_ShonRT_Zone(aRT_Data_Projet);

      m_PostPro_RT.Post_Traitement();

      Cadenceur.OnEndHour -= new EventHandler(this.Post_Traitement_Horaire);
      Cadenceur.OnFinalization -= new EventHandler(this.Post_Traitement_Final);
      // The group list is cleared so that the next Run rebuilds it from the stored tree. The zone
      // list is kept.
      m_Data_Groupe_Sortie_Collection = null;
      m_Data_Zone_Sortie_Collection = null;

      m_RT_Data_Sortie_Groupe_D_Global_Collection = null;
    }

    /// <summary>
    /// Sets O_Shon_RT for each D zone and group by locating it in the flat lists with a linear
    /// search on Index.
    /// </summary>
    private void Calcul_ShonRT_Zone(RT_Data_Projet aRT_Data_Projet)
    {
      int lZone_Num = 0;
      int lGroupe_Num = 0;

      foreach (RT_Data_Batiment itemBatiment in aRT_Data_Projet.Batiment_Collection)
        foreach (RT_Data_Zone itemZone in itemBatiment.Zone_Collection)
        {
          // If no D zone has the input zone's Index, lZone_Num ends equal to Count and the indexer
          // below throws.
          lZone_Num = 0;
          foreach (RT_Data_Sortie_Zone_D itemZone_D in m_RT_Data_Sortie_Zone_D_Global_Collection)
          {
            if (itemZone.Index == itemZone_D.Index)
              break;
            lZone_Num++;
          }

          // For non-residential usages the value is SURT times the typology's surface coefficient.
          // For individual or collective housing the zone takes the input's SHON_RT directly.
          if (itemZone.Usage != RT_Usage.Maison_individuelle && itemZone.Usage != RT_Usage.Residentiel_collectif)
            m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].O_Shon_RT = m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].O_SURT * m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Typologie.Get_Coefficient_Multiplicatif_De_Surface();
          else
            m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].O_Shon_RT = itemZone.SHON_RT; //Correction1.13.5 Debut
          
          foreach (RT_Data_Groupe itemGroupe in itemZone.Groupe_Collection)
          {
            lGroupe_Num = 0;
            foreach (RT_Data_Sortie_Groupe_D itemGroupe_D in m_RT_Data_Sortie_Groupe_D_Global_Collection)
            {
              if (itemGroupe.Index == itemGroupe_D.Index)
                break;
              lGroupe_Num++;
            }

            // Residential groups split the zone's Shon_RT in proportion to SHAB. Example: zone
            // Shon_RT 120 and SHAB 100 with a group SHAB of 40 gives 48. A zone SHAB of 0 makes
            // this double division yield infinity or NaN rather than throwing.
            if (itemZone.Usage != RT_Usage.Maison_individuelle && itemZone.Usage != RT_Usage.Residentiel_collectif)
              m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Shon_RT = 
                m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_SURT * m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Typologie.Get_Coefficient_Multiplicatif_De_Surface();
            else
              m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Shon_RT = 
                m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_SHAB * m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].O_Shon_RT/ m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].O_SHAB;  //Correction1.13.5
          }
        }
    }

    // NP: Evenement Fin d'heure
    private void Post_Traitement_Horaire(Object Sender, EventArgs e)
    {
      // Zones are processed before groups, and each D entry is paired with the engine output at
      // the same index.
      int lNb = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;
      for (int lZone_Num = 0; lZone_Num < lNb; lZone_Num++)
      {
        m_PostPro_RT_Calcul_Zone_D.Post_Traitement_Horaire(m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num]);
      }

      lNb = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
      for (int lGroupe_Num = 0; lGroupe_Num < lNb; lGroupe_Num++)
      {
        m_PostPro_RT_Calcul_Groupe_D.Post_Traitement_Horaire(m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
      }
    }
    /// <summary>
    /// Handles finalization. It finishes the group results, stores or restores them per mode, then
    /// finishes the zone results, and finally adds BEPOS contributions.
    /// </summary>
    private void Post_Traitement_Final(Object Sender, EventArgs e)
    {
      int lNb_Groupe = m_RT_Data_Sortie_Groupe_D_Global_Collection.Count;
      int lNb_Zone = m_RT_Data_Sortie_Zone_D_Global_Collection.Count;
      for (int lGroupe_Num = 0; lGroupe_Num < lNb_Groupe; lGroupe_Num++)
      {
        // The group final step runs in CalculE_CE1, CalculD_CE1 and CalculD modes only.
        if (m_Mode_Calcul == E_Mode_de_calcul.CalculE_CE1 || m_Mode_Calcul == E_Mode_de_calcul.CalculD_CE1 || m_Mode_Calcul == E_Mode_de_calcul.CalculD)
          m_PostPro_RT_Calcul_Groupe_D.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num], m_Data_Groupe_Sortie_Collection[lGroupe_Num]);
        // A CalculD pass saves the group's current O_Dies, O_NbDegresHeures and O_PPDMoyen as the
        // ThDB copies.
        if (m_Mode_Calcul == E_Mode_de_calcul.CalculD)
        {
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies;
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures;
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen_ThDB = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen;
        }
        // A CalculD_CE1 pass saves the ThDC copies, and only for climatised CE1 groups.
        if (m_Mode_Calcul == E_Mode_de_calcul.CalculD_CE1 && m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Type_Groupe == E_Type_Groupe.CE1_Climatise)
        {
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies;
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures;
          m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen_ThDC = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen;
        }
        // The reported values are then overwritten from the copy that matches the group type,
        // whatever the mode. A climatised group in a CalculD pass therefore shows whatever ThDC
        // values an earlier pass stored. CE2 groups only get O_Dies set to -1.
        switch (m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Type_Groupe)
        {
          case E_Type_Groupe.CE1_Climatise:
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies_ThDC;
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures_ThDC;
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen_ThDC;
            break;
          case E_Type_Groupe.CE1_Non_Climatise:
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies_ThDB;
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_NbDegresHeures_ThDB;
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen = m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_PPDMoyen_ThDB;
            break;
          case E_Type_Groupe.CE2:
            m_RT_Data_Sortie_Groupe_D_Global_Collection[lGroupe_Num].O_Dies = -1;
            break;
        }
      }
      // For each zone, the per-group overload runs for every group in CalculE_CE1 and CalculD
      // modes, but only for climatised groups in CalculD_CE1. The zone-level overload then always
      // runs once.
      for (int lZone_Num = 0; lZone_Num < lNb_Zone; lZone_Num++)
      {
        foreach (RT_Data_Sortie_Groupe_D Data_Sortie_Groupe_D in m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num].Data_Sortie_Groupe_D_Collection)
        {
          if (m_Mode_Calcul == E_Mode_de_calcul.CalculE_CE1 ||
              m_Mode_Calcul == E_Mode_de_calcul.CalculD ||
              ((m_Mode_Calcul == E_Mode_de_calcul.CalculD_CE1) && (Data_Sortie_Groupe_D.O_Type_Groupe == E_Type_Groupe.CE1_Climatise))
            )
            m_PostPro_RT_Calcul_Zone_D.Post_Traitement_Final(m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num], Data_Sortie_Groupe_D);
        }

        m_PostPro_RT_Calcul_Zone_D.Post_Traitement_Final(m_RT_Data_Sortie_Zone_D_Global_Collection[lZone_Num], m_Data_Zone_Sortie_Collection[lZone_Num]);
      }

      // NP: Code réservé á la fonction BBio
      if (m_PostPro_RT.m_PostPro_RT_C != null && m_Mode_Calcul == E_Mode_de_calcul.CalculD_CE1)
      {
        // Each D zone adds its annual Cep_PH plus Cep_BA to its C zone's three BilanBEPOS_max
        // values, and also to the building's three max values and two annual levels. Example: PH
        // 10 and BA 5 add 15 to each of them. A zone index found in several C buildings is added
        // to each of those buildings.
        foreach (RT_Data_Sortie_Zone_D itemZone_D in m_RT_Data_Sortie_Zone_D_Global_Collection)
          foreach (RT_Data_Sortie_Batiment_C itemBatiment_C in m_RT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection)
            if (itemBatiment_C.Data_Sortie_Zone_C_Collection.Exists(z => z.Index == itemZone_D.Index))
            {
              // The C zone is looked up again by Index on every addition. The Exists check above
              // guarantees that Find returns a zone here.
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_1 += 
                itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_2 += 
                itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_3 +=
                itemZone_D.O_Cep_PH_annuel;
              // BilanBEPOS du batiment RT
              itemBatiment_C.O_BilanBEPOS_max_1 += itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.O_BilanBEPOS_max_2 += itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.O_BilanBEPOS_max_3 += itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.O_Bilan_BEPOS_annuel_niv_1_2 += itemZone_D.O_Cep_PH_annuel;
              itemBatiment_C.O_Bilan_BEPOS_annuel_niv_3_4 += itemZone_D.O_Cep_PH_annuel;

              // BilanBEPOS de la zone RT
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_1 +=
                itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_2 +=
                itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.Data_Sortie_Zone_C_Collection.Find(z => z.Index == itemZone_D.Index).O_BilanBEPOS_max_3 +=
                itemZone_D.O_Cep_BA_annuel;
              // BilanBEPOS du batiment RT
              itemBatiment_C.O_BilanBEPOS_max_1 += itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.O_BilanBEPOS_max_2 += itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.O_BilanBEPOS_max_3 += itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.O_Bilan_BEPOS_annuel_niv_1_2 += itemZone_D.O_Cep_BA_annuel;
              itemBatiment_C.O_Bilan_BEPOS_annuel_niv_3_4 += itemZone_D.O_Cep_BA_annuel;
            }
      }
    }
  }
}
