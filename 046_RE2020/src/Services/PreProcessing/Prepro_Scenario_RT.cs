/*
 * Prepares the RT scenario inputs for a zone. Convert_Data_Typologie asks CanConvert whether the
 * cached state no longer matches the new inputs. Only in that case does it store the usage, the
 * dwelling count and the custom-scenario flag and pass the rest to the base conversion. The
 * overrides then feed the base class: GetTypologie builds the typology from mUsage, From_Xml fills
 * m_RT_Data_Scenario_Zone from the built-in or a custom XML scenario, and the Calcul_ methods fill
 * RatLoc, m_Al_Nadeq and the per-step arrays at column m_TSimul. RatLoc must be filled before
 * Calcul_Al_Nadeq and the per-step methods, which read it directly or through m_Al_Nadeq.
 */
using RE2020.Services.Typologie;
using RE2020.Core.Outils;
using System;
using System.Xml.Linq;
using System.Linq;
using System.Globalization;
using RE2020.Services.PostProcessing;
using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    internal class Prepro_Scenario_RT : Prepro_Scenario
    {
        private bool mIs_Rat_l;
        private double[] mRat_l;
        /// <summary>
        /// 0 or 2 selects the built-in scenario for mUsage and 1 selects a custom scenario file
        /// (see From_Xml). Any change of this value forces a rebuild in CanConvert.
        /// </summary>
        private int mIs_Usage_Custom;
        /// <summary>
        /// Dwelling count, passed to the typology's Calcul_Al_Nadeq and compared in CanConvert.
        /// </summary>
        private int mNB_Logement;
        /// <summary>
        /// Selects the typology built by GetTypologie, the built-in scenario read by From_Xml and
        /// the zone's ChoixMatriceScenario.
        /// </summary>
        private RT_Usage mUsage;

        private bool m_Is_Rat_l;
        private float[] m_Rat_el_EelF;
        private float[] m_Rat_el_EgazF;
        private float[] m_Rat_fl_EelF;
        private float[] m_Rat_fl_EgazF;
        private int m_IsConnectGaz;      

        //Permet l'optimisation qui déclare utilisation d'un Scenario identique à celui en cache
        internal bool CanConvert(int aIs_Usage_Custom, int aNB_Logement, RT_Usage aUsage, double aAzone, float[] aRat_gr, string aFullPathScenario, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Returns true when the scenario must be rebuilt and false when the cached one can be
            // reused. Modes fall into two families: Th_B/Th_C and Th_EB/Th_EC/Th_ERef. A switch
            // across families, or any mode outside both, always returns true. For example, a
            // cached Th_B followed by a new Th_C with identical inputs returns false.
            if (((mMode == E_Mode_de_calcul.Th_B || mMode == E_Mode_de_calcul.Th_C) && (aMode == E_Mode_de_calcul.Th_B || aMode == E_Mode_de_calcul.Th_C))
                || ((mMode == E_Mode_de_calcul.Th_EB || mMode == E_Mode_de_calcul.Th_EC || mMode == E_Mode_de_calcul.Th_ERef) && (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC || aMode == E_Mode_de_calcul.Th_ERef)))
            {
                // Only mUsage, mNB_Logement and mIs_Usage_Custom are assigned in this class; the
                // other m fields are compared as they stand in the base state. Azone uses exact
                // double equality.
                if (mUsage != aUsage || mAzone != aAzone || mNB_Logement != aNB_Logement)
                {
                    // on recalcule les paramètres en fonction du zonage
                    return true;
                }
                // A scenario-impact sensitivity study on either the cached or the new call always
                // rebuilds, so a scenario altered for such a study is never reused.
                if (mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste
                    || mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste
                    || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste
                    || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
                {
                    // on recalcule le scénario - dans le cas où les études de sensibilités concernent les scénarios
                    return true;
                }
                // A null cached mRat_gr always rebuilds. Otherwise, a different array length or
                // any differing element also rebuilds, with floats compared exactly.
                if (mRat_gr != null)
                {
                    if (aRat_gr.Length != mRat_gr.Length)
                    {
                        return true;
                    }
                    for (int i = 0; i < mRat_gr.Length; i++)
                    {
                        if (aRat_gr[i] != mRat_gr[i])
                        {
                            // on recalcule les paramètres en fonction du zonage
                            return true;
                        }
                    }
                }
                else
                {
                    // on recalcule les paramètres en fonction du zonage
                    return true;
                }
                // The path is compared only when the custom flag is unchanged, since a flag change
                // alone already rebuilds. It is compared even for flags 0 and 2, where From_Xml
                // ignores it.
                if (mIs_Usage_Custom == aIs_Usage_Custom)
                {
                    if (mFullPathScenario != aFullPathScenario)
                    {
                        return true;
                    }
                }
                else
                {
                    return true;
                }
                return false;
            }
            return true;
        }

        internal Services.Typologie.Typologie_Base Convert_Data_Typologie(int aIs_Usage_Custom, int aNB_Logement, RT_Usage aUsage,
            double aAzone, float[] aRat_gr, string aFullPathScenario, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            if (CanConvert(aIs_Usage_Custom, aNB_Logement, aUsage, aAzone, aRat_gr, aFullPathScenario, aMode, aType_Etude_Sensibilite))
            {
                // These fields are stored before the base call because GetTypologie, From_Xml and
                // Calcul_Al_Nadeq read them.
                mIs_Usage_Custom = aIs_Usage_Custom;
                mNB_Logement = aNB_Logement;
                mUsage = aUsage;
                base.Convert_Data_Typologie(aAzone, aRat_gr, aFullPathScenario, aMode, aType_Etude_Sensibilite, aIs_Usage_Custom, aUsage);
            }
            // When CanConvert returns false, nothing is recomputed and the typology from the
            // previous conversion is returned unchanged.
            return m_Typologie;
        }

        protected override Typologie_Base GetTypologie()
        {
            Fabrique_Typologie lFabriqueTypologie = new Fabrique_Typologie();
            // The returned typology depends only on mUsage.
            return lFabriqueTypologie.Create(mUsage);
        }

        protected override void Calcul_Rat_Loc()
        {
            // RatLoc gets one entry per local, in collection order. So RatLoc[i], PlocZones row i
            // and NoccZones row i all refer to Scenario_Local_Collection[i].
            RatLoc = new float[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                RatLoc[i] = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Rat_loc;
            }
        }

        /// <summary>
        /// m and s index the MoisSemaine tables, and j and h index the JourHeure tables. Results
        /// overwrite column m_TSimul, the current simulation step.
        /// </summary>
        protected override void CalculOccAscenseur(int m, int s, int j, int h)
        {
            float lOccMoisSemaineJourHeure = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                RT_Data_Scenario_Local local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                // A local's occupancy is the zone factors times the local's own rates. For
                // example, zone 0.5 × 1 and local 0.8 × 1 give 0.4. PlocZones then gets 1 for any
                // positive value and 0 otherwise.
                double OccMoisSemaineJourHeureLocal = lOccMoisSemaineJourHeure * local.TxOccMoisSemaine[m, s] * local.TxOccJourHeure[j, h];
                PlocZones[i, m_TSimul] = (OccMoisSemaineJourHeureLocal > 0) ? 1 : 0;
                double lNoccnom = 1.0;
                // cas particulier des RI ou vous ne connaissez pas le nombre d'occupant du logement
                if (m_Typologie.Usage == RT_Usage.Maison_individuelle || m_Typologie.Usage == RT_Usage.Residentiel_collectif)
                {
                    // In the two residential usages, only locals whose name contains "logement" (a
                    // case-sensitive match) get occupants. Their count spreads m_Al_Nadeq[0] over
                    // Rat_loc × m_Azone: with 3, 0.8 and 100 this gives 3 / 80 = 0.0375. Every
                    // other local in these usages gets 0.
                    if (local.Name.Contains ("logement"))
                    {
                        lNoccnom = m_Al_Nadeq[0] / (local.Rat_loc * m_Azone);
                    }
                    else
                    {
                        lNoccnom = 0.0;
                    }
                }
                else
                {
                    // Other usages take the nominal count read from the local's Noccnom element.
                    lNoccnom = local.N_occ_Nom;
                }
                // Continuing the example, 0.0375 × 0.4 = 0.015 for this step.
                NoccZones[i, m_TSimul] = (lNoccnom) * OccMoisSemaineJourHeureLocal;
            }
        }

        /// <summary>
        /// This body is identical to CalculOccAscenseur, so a change to one should also be made to
        /// the other.
        /// </summary>
        protected override void CalculOccEscalator(int m, int s, int j, int h)
        {
            float lOccMoisSemaineJourHeure = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                RT_Data_Scenario_Local local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                double OccMoisSemaineJourHeureLocal = lOccMoisSemaineJourHeure * local.TxOccMoisSemaine[m, s] * local.TxOccJourHeure[j, h];
                PlocZones[i, m_TSimul] = (OccMoisSemaineJourHeureLocal > 0) ? 1 : 0;
                double lNoccnom = 1.0;
                // cas particulier des RI ou vous ne connaissez pas le nombre d'occupant du logement
                if (m_Typologie.Usage == RT_Usage.Maison_individuelle || m_Typologie.Usage == RT_Usage.Residentiel_collectif)
                {
                    if (local.Name.Contains("logement"))
                    {
                        lNoccnom = m_Al_Nadeq[0] / (local.Rat_loc * m_Azone);
                    }
                    else
                    {
                        lNoccnom = 0.0;
                    }
                }
                else
                {
                    lNoccnom = local.N_occ_Nom;
                }
                NoccZones[i, m_TSimul] = (lNoccnom) * OccMoisSemaineJourHeureLocal;
            }
        }

        protected override void Calcul_Al_Nadeq()
        {
            // Reads RatLoc, so Calcul_Rat_Loc has to run first. Index 0 of the result feeds the
            // residential occupant count in the occupancy methods.
            m_Al_Nadeq = m_Typologie.Calcul_Al_Nadeq(m_Azone, mNB_Logement, mIs_Usage_Custom, RatLoc, m_RT_Data_Scenario_Zone);
        }

        protected override void From_Xml(string aFullPathScenario)
        {
            XElement Element = null;
            // Flags 0 and 2 read the built-in scenario for mUsage. Flag 1 loads the given file.
            // Any other value loads nothing and leaves m_RT_Data_Scenario_Zone as it was.
            if (mIs_Usage_Custom == 0 || mIs_Usage_Custom == 2)
            {
                Element = CommonFunctions.GetScenario(mUsage);
                ReadOpenScenarioFromXml(Element);
            }
            else if (mIs_Usage_Custom == 1)
            {
                // Only the empty string is rejected here. Errors from XElement.Load, such as a
                // missing file, occur outside ReadOpenScenarioFromXml's try block, so they are not
                // wrapped in InputDataException.
                if (aFullPathScenario == "")
                {
                    throw new InputDataException("Le chemin du scenario personalisé n'est pas défini");
                }
                Element = XElement.Load(aFullPathScenario);
                ReadOpenScenarioFromXml(Element);                
            }
        }

        protected void ReadOpenScenarioFromXml(XElement scenarioElement)
        {
            // Any failure, such as a missing element (Element returns null, so reading Value
            // throws) or an unparsable number, becomes one generic InputDataException, and the
            // original exception is dropped.
            try
            {
                // The field is replaced before parsing starts, so after a failure it holds a
                // partly filled zone rather than the previous one.
                m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();
                m_RT_Data_Scenario_Zone.ChoixMatriceScenario = mUsage;
                // import du scenario en collectif
                m_RT_Data_Scenario_Zone.Name = scenarioElement.Element("nom").Value;
                m_RT_Data_Scenario_Zone.OccZoneJourHeureDTO = scenarioElement.Element("occupation").Element("occupation_jour").Value;
                m_RT_Data_Scenario_Zone.OccZoneMoisSemaineDTO = scenarioElement.Element("occupation").Element("occupation_mois").Value;
                m_RT_Data_Scenario_Zone.MobZoneJourHeureDTO = scenarioElement.Element("mobilite").Element("mobilite_jour").Value;
                m_RT_Data_Scenario_Zone.MobZoneMoisSemaineDTO = scenarioElement.Element("mobilite").Element("mobilite_mois").Value;
                // Decimal commas become dots and parsing uses the invariant culture, so "19,5" and
                // "19.5" both give 19.5. The _moins, _zero and _Plus setpoints read the plus_48,
                // moins_48 and normal elements, respectively.
                m_RT_Data_Scenario_Zone.theta_iich_moins = float.Parse(scenarioElement.Element("consigne_ch").Element("plus_48").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iich_zero = float.Parse(scenarioElement.Element("consigne_ch").Element("moins_48").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iich_Plus = float.Parse(scenarioElement.Element("consigne_ch").Element("normal").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_moins = float.Parse(scenarioElement.Element("consigne_fr").Element("plus_48").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_zero = float.Parse(scenarioElement.Element("consigne_fr").Element("moins_48").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_Plus = float.Parse(scenarioElement.Element("consigne_fr").Element("normal").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.IndChaudJourHeureDTO = scenarioElement.Element("Autorisation_ch").Element("Autorisation_jour").Value;
                m_RT_Data_Scenario_Zone.IndChaudMoisSemaineDTO = scenarioElement.Element("Autorisation_ch").Element("Autorisation_mois").Value;
                m_RT_Data_Scenario_Zone.IndFroidJourHeureDTO = scenarioElement.Element("Autorisation_fr").Element("Autorisation_jour").Value;
                m_RT_Data_Scenario_Zone.IndFroidMoisSemaineDTO = scenarioElement.Element("Autorisation_fr").Element("Autorisation_mois").Value;
                m_RT_Data_Scenario_Zone.IndEclairageJourHeureDTO = scenarioElement.Element("eclairage").Element("eclairage_jour").Value;
                m_RT_Data_Scenario_Zone.IndEclairageMoisSemaineDTO = scenarioElement.Element("eclairage").Element("eclairage_mois").Value;
                m_RT_Data_Scenario_Zone.IndVentJourHeureDTO = scenarioElement.Element("ventilation").Element("ventilation_jour").Value;
                m_RT_Data_Scenario_Zone.IndVentMoisSemaineDTO = scenarioElement.Element("ventilation").Element("ventilation_mois").Value;
                m_RT_Data_Scenario_Zone.ECS_Nocc = float.Parse(scenarioElement.Element("ecs").Element("ECS_Nocc").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite = float.Parse(scenarioElement.Element("ecs").Element("ECS_L_Semaine_Unite").Value.Replace(',', '.'), CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.IndECSJourHeureDTO = scenarioElement.Element("ecs").Element("ECS_cle_repartition_jour").Value;
                m_RT_Data_Scenario_Zone.IndECSMoisSemaineDTO = scenarioElement.Element("ecs").Element("ECS_cle_repartition_mois").Value;

                // i numbers the locals from 0 in document order and becomes each local's Index.
                int i = 0;
                foreach (XElement xelement in scenarioElement.Element("local_collection").Elements("Local"))
                {
                    RT_Data_Scenario_Local local = new RT_Data_Scenario_Local();
                    local.Index = i;
                    local.Name = xelement.Element("nom").Value;
                    local.Rat_loc = float.Parse(xelement.Element("Rat_l").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    local.N_occ_Nom = float.Parse(xelement.Element("Noccnom").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    // Qmax_occ is read from W_Nadeq and Wmax_occ from kg_h_nadeq. The same
                    // W-then-H pairing holds for Qmax_proc and Wmax_proc below.
                    local.Qmax_occ = float.Parse(xelement.Element("W_Nadeq").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    local.Wmax_occ = float.Parse(xelement.Element("kg_h_nadeq").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    local.TxOccJourHeureDTO = xelement.Element("occupation").Element("occupation_jour").Value;
                    local.TxOccMoisSemaineDTO = xelement.Element("occupation").Element("occupation_mois").Value;
                    local.Qmax_proc = float.Parse(xelement.Element("Apport_Autre_W").Element("W_Apport_autre").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    local.Ind_Qmax_proc_JourHeureDTO = xelement.Element("Apport_Autre_W").Element("Apport_autre_W_jour").Value;
                    local.Ind_Qmax_proc_MoisSemaineDTO = xelement.Element("Apport_Autre_W").Element("Apport_autre_W_mois").Value;
                    local.Wmax_proc = float.Parse(xelement.Element("Apport_Autre_H").Element("H_Apport_autre").Value.Replace(',', '.'), CultureInfo.InvariantCulture); ;
                    local.Ind_Wmax_proc_JourHeureDTO = xelement.Element("Apport_Autre_H").Element("Apport_autre_H_jour").Value;
                    local.Ind_Wmax_proc_MoisSemaineDTO = xelement.Element("Apport_Autre_H").Element("Apport_autre_H_mois").Value;

                    m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Add(local);
                    i++;
                }
            }
            catch (Exception)
            {
                throw new InputDataException("erreur de chargement du fichier scenario");
            }
        }

        protected override void Calcul_Apports_Internes(int m, int s, int j, int h)
        {
            // The base contribution runs first. Then the method sums over all locals m_Azone ×
            // RatLoc[i] × the local's MoisSemaine and JourHeure indices × Qmax_proc; for example,
            // 100 × 0.8 × 1 × 0.5 × 5 = 200.
            base.Calcul_Apports_Internes(m, s, j, h);
            double Consommation_autres_equipements = 0;
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                Consommation_autres_equipements += (m_Azone * (double)RatLoc[i] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_JourHeure[j, h]) * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Qmax_proc;
            }
            // The sum is assigned, not added, so each step holds only this total. With no locals,
            // it is 0.
            Typologie.Consommation_autres_equipements[m_TSimul] = Consommation_autres_equipements;
        }
    }
}
