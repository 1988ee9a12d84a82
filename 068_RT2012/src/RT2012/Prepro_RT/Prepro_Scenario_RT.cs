/*
 * Specialises the thermal scenario preprocessing of Prepro_Scenario. It caches the inputs of the
 * last typology conversion and calls the base conversion again only when CanConvert finds a
 * relevant difference; otherwise it returns the typology already built. The overridden hooks share
 * state: From_Xml fills m_RT_Data_Scenario_Zone from a scenario XML, Calcul_Rat_Loc derives RatLoc
 * from it, Calcul_Al_Nadeq passes RatLoc to the typology, and the hourly methods read all three
 * for step m_TSimul. The zone must therefore be loaded before RatLoc is computed, and RatLoc
 * before Calcul_Al_Nadeq and any hourly step.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Extensions;
using RT2012.Entree.Ein;
using COMETH.Extensions.Outils;
using System.Globalization;
using Enums = RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Classe préprocessing scenario Thermique
    /// </summary>
	internal class Prepro_Scenario_RT: Prepro_Scenario
    {
        /// <summary>
        /// Inputs of the last conversion that ran. Convert_Data_Typologie stores them and
        /// CanConvert compares new inputs against them; mUsage also selects the typology and the
        /// standard scenario.
        /// </summary>
        bool mIs_Rat_l;
        double [] mRat_l;
        bool mIs_Usage_Custom;
        int mNB_Logement;
        RT_Usage mUsage;
        bool m_Is_Rat_l;
        float [] m_Rat_el_EelF;
        float [] m_Rat_el_EgazF;
        float [] m_Rat_fl_EelF;
        float [] m_Rat_fl_EgazF;
        int m_IsConnectGaz;

        /// <summary>
        /// Returns true when the typology has to be rebuilt, despite its name, and false only when
        /// every compared input matches. Modes are compared by group: CalculB and CalculC form one
        /// group, the three CalculE modes another. A previous CalculB with a new CalculC goes on to
        /// the next checks, while a previous CalculB with a new CalculE_Ete returns true. A mode
        /// outside both groups on either side always returns true.
        /// </summary>
        internal bool CanConvert(bool aIs_Rat_l,double [] aRat_l,bool aIs_Usage_Custom,int aNB_Logement,RT_Usage aUsage,double aAzone,float [] aRat_gr,
            string aFullPathScenario, Enums.E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            if (!(((mMode == Enums.E_Mode_de_calcul.CalculB || mMode == Enums.E_Mode_de_calcul.CalculC)
                && (aMode == Enums.E_Mode_de_calcul.CalculB || aMode == Enums.E_Mode_de_calcul.CalculC))
             || ((mMode == Enums.E_Mode_de_calcul.CalculE_Ete || mMode == Enums.E_Mode_de_calcul.CalculE_Hiver || mMode == Enums.E_Mode_de_calcul.CalculE_CE1)
             && (aMode == Enums.E_Mode_de_calcul.CalculE_Ete || aMode == Enums.E_Mode_de_calcul.CalculE_Hiver || aMode == Enums.E_Mode_de_calcul.CalculE_CE1))))
            {
                return true;
            }
            // A change of usage, zone area or dwelling count forces a rebuild; the area uses exact
            // double equality.
            if (!(mUsage == aUsage && mAzone == aAzone) || !(mNB_Logement == aNB_Logement)) 
            {
                return true;
            }
            // Etude_Conventionnelle or Impact_Scenario_Pessimiste on either side always rebuilds,
            // so the cache only serves the other study types.
            if ((mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle) || (mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste) || (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle) || (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)) 
            {
                 return true;
            }
            // Rat_l arrays are only compared when both flags are set and a cached array exists;
            // with both flags unset, or no cached array, they are ignored. Comparison checks
            // length first, then each element with exact equality.
            if (mIs_Rat_l == aIs_Rat_l) 
            {
                if (aIs_Rat_l && mRat_l != null) 
                {
                    if (aRat_l.Length != mRat_l.Length) 
                    {
                        return true;
                    }
                    for (int i=0;i<mRat_l.Length;i++) 
                    {
                        if (aRat_l[i] != mRat_l[i]) 
                        {
                            return true;
                        }
                    }
                }
            }
            else 
            {
                return true;
            }
            
            // With no cached Rat_gr the result is always true; otherwise the arrays must match in
            // length and in every element.
            if (mRat_gr != null) 
            {
                if (aRat_gr.Length != mRat_gr.Length) 
                {
                    return true;
                }
                for (int i=0;i<mRat_gr.Length;i++) 
                {
                    if (aRat_gr[i] != mRat_gr[i]) 
                    {
                        return true;
                    }
                }
            }
            else 
            {
                return true;
            }
            // The path is compared as an ordinal string even when neither side uses a custom
            // scenario, so a differing unused path still triggers a rebuild.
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
        /// <summary>
        /// Returns m_Typologie in both cases, so when CanConvert is false the previous typology
        /// object is handed back unchanged. The cache fields are written before the base call, so
        /// overrides that read mUsage, mIs_Usage_Custom or mNB_Logement see the new values. If the
        /// base call throws, the cache already holds the new inputs.
        /// </summary>
        internal Typologie.Typologie_Base Convert_Data_Typologie(bool aIs_Rat_l,double [] aRat_l,bool aIs_Usage_Custom,int aNB_Logement,RT_Usage aUsage,double aAzone,float [] aRat_gr,
            string aFullPathScenario, Enums.E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite) 
        {
            
            if (CanConvert(aIs_Rat_l,
                aRat_l,
                aIs_Usage_Custom,
                aNB_Logement,
                aUsage,
                aAzone, 
                aRat_gr,
                aFullPathScenario, 
                aMode, 
                aType_Etude_Sensibilite)) 
            {
                mIs_Rat_l = aIs_Rat_l;
                mRat_l = aRat_l;
                mIs_Usage_Custom = aIs_Usage_Custom;
                mNB_Logement = aNB_Logement;
                mUsage = aUsage;
                base.Convert_Data_Typologie(aAzone
                    ,aRat_gr
                    ,aIs_Rat_l
                    ,aRat_l
                    ,aFullPathScenario
                    ,aMode
                    ,aType_Etude_Sensibilite
                    ,aIs_Usage_Custom, aUsage);
            }

            return m_Typologie;
        }
        /// <summary>
        /// Asks Fabrique_Typologie for a typology matching the cached mUsage, so mUsage must
        /// already hold the current usage.
        /// </summary>
        protected override Typologie.Typologie_Base GetTypologie() 
        {
            Typologie.Fabrique_Typologie mFabriqueTypologie = new Typologie.Fabrique_Typologie();
            Typologie.Typologie_Base aTypologie = mFabriqueTypologie.Create (mUsage);
            mFabriqueTypologie = null;

            return aTypologie;
        }
        /// <summary>
        /// With a caller-supplied ratio, Rat_l must hold one value per local of the loaded
        /// scenario, and each value is narrowed from double to float. For example, 3 locals with a
        /// Rat_l of length 2 stops with an InputDataException stating the expected count. Without a
        /// supplied ratio, each local's Rat_loc read from the XML is used in collection order.
        /// </summary>
        protected override void Calcul_Rat_Loc(bool aIs_Rat_l,double [] aRat_l) 
        {
            m_Is_Rat_l = aIs_Rat_l;
            m_Rat_l = aRat_l;
			if (m_Is_Rat_l) 
            {
                if (m_Rat_l.Length != m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count) 
                {
                    throw new InputDataException("Le nombre total de locaux pour cet usage est de " + m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count.ToString()+ ". Veuillez corriger le nombre de valeurs dans le tableau Rat_l pour qu'il soit identique au nombre de locaux");
                }
                RatLoc = new float[m_Rat_l.Length];
                for (int i = 0; i < m_Rat_l.Length; i++) 
                {
                    RatLoc[i]=(float)m_Rat_l[i];
                }
			}
			else  
            {
                RatLoc = new float[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
                for (int i=0;i< m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count;i++) 
                {
                    RatLoc[i]= m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Rat_loc;
                }
			}
        }
        /// <summary>
        /// For indices m, s, j, h, zone occupancy is the product of the zone's two factor tables,
        /// scaled per local by that local's own rates. PlocZones marks 1 for any positive result.
        /// For Residentiel_collectif and Maison_individuelle, locals whose name contains "logement"
        /// (case-sensitive) get m_Al_Nadeq[0] / (RatLoc × m_Azone), e.g. 4 / (0.8 × 100) = 0.05,
        /// and other locals get 0. Other usages use the local's N_occ_Nom. NoccZones gets that
        /// value times the occupancy in column m_TSimul.
        /// </summary>
        protected override void CalculOccAscenseur(int m,int s,int j,int h) 
        {
            float mocc = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];

            for (int iLocal = 0; iLocal < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; iLocal++)
            {
                RT_Data_Scenario_Local aRT_Data_Scenario_Local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[iLocal];
                double aNocc = mocc * aRT_Data_Scenario_Local.TxOccMoisSemaine[m,s] * aRT_Data_Scenario_Local.TxOccJourHeure[j,h];
                PlocZones[iLocal,m_TSimul] = (aNocc>0)?1:0;
                
                double aN_occ_Nom_Al_2012 = 1;
                if ( (m_Typologie.Usage == RT_Usage.Residentiel_collectif) || (m_Typologie.Usage == RT_Usage.Maison_individuelle) )
                {
                    if (aRT_Data_Scenario_Local.Name.Contains("logement")) 
                    {
                        aN_occ_Nom_Al_2012  = m_Al_Nadeq[0] / (RatLoc[iLocal] * m_Azone);
                    }
                    else 
                    {
                        aN_occ_Nom_Al_2012 = 0;
                    }
                }
                else 
                {
                    aN_occ_Nom_Al_2012 = aRT_Data_Scenario_Local.N_occ_Nom;
                }
                NoccZones[iLocal,m_TSimul] = aN_occ_Nom_Al_2012 * aNocc;
            }
        }
        /// <summary>
        /// Passes RatLoc and the loaded zone to the typology, so From_Xml and Calcul_Rat_Loc must
        /// have run first.
        /// </summary>
        protected override void Calcul_Al_Nadeq() 
        {
            m_Al_Nadeq = m_Typologie.Calcul_Al_Nadeq(m_Azone,mNB_Logement,mIs_Usage_Custom,RatLoc,m_RT_Data_Scenario_Zone);
        }
        /// <summary>
        /// Uses the standard scenario for mUsage unless the usage is custom; then an empty path
        /// stops with an InputDataException. XElement.Load sits outside the try, so a missing or
        /// malformed file raises the load's own exception rather than the generic one below.
        /// </summary>
        protected override void From_Xml(string aFullPathScenario) 
        {
            XElement aXml_Scenario;
            if (!mIs_Usage_Custom)  
            {
                aXml_Scenario = CommonFunctions.GetScenario(mUsage);
            }
            else 
            {
                if (aFullPathScenario=="") 
                {
                    throw new InputDataException("Le chemin du scenario personalisé n'est pas défini");
                }
                aXml_Scenario =XElement.Load(aFullPathScenario);
            }
            // A missing element makes Element return null and the following .Value throw, and a
            // bad number makes float.Parse throw. The catch turns either into one generic
            // InputDataException and drops the original detail. A new zone is built on each load,
            // replacing any earlier one.
            try 
            {
                m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();
                m_RT_Data_Scenario_Zone.ChoixMatriceScenario = mUsage;
                m_RT_Data_Scenario_Zone.Name = aXml_Scenario.Element("nom").Value;
                m_RT_Data_Scenario_Zone.OccZoneJourHeureDTO = aXml_Scenario.Element("occupation").Element("occupation_jour").Value;
                m_RT_Data_Scenario_Zone.OccZoneMoisSemaineDTO = aXml_Scenario.Element("occupation").Element("occupation_mois").Value;
                m_RT_Data_Scenario_Zone.MobZoneJourHeureDTO = aXml_Scenario.Element("mobilite").Element("mobilite_jour").Value;
                m_RT_Data_Scenario_Zone.MobZoneMoisSemaineDTO = aXml_Scenario.Element("mobilite").Element("mobilite_mois").Value;
                // Decimal commas become points and are parsed with the invariant culture, so
                // "19,5" and "19.5" both give 19.5. Element names pair with fields as written:
                // plus_48 with the _moins field, moins_48 with _zero, normal with _Plus.
                m_RT_Data_Scenario_Zone.theta_iich_moins = float.Parse(aXml_Scenario.Element("consigne_ch").Element("plus_48").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iich_zero = float.Parse(aXml_Scenario.Element("consigne_ch").Element("moins_48").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iich_Plus = float.Parse(aXml_Scenario.Element("consigne_ch").Element("normal").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_moins = float.Parse(aXml_Scenario.Element("consigne_fr").Element("plus_48").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_zero = float.Parse(aXml_Scenario.Element("consigne_fr").Element("moins_48").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.theta_iifr_Plus = float.Parse(aXml_Scenario.Element("consigne_fr").Element("normal").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.IndChaudJourHeureDTO = aXml_Scenario.Element("Autorisation_ch").Element("Autorisation_jour").Value;
                m_RT_Data_Scenario_Zone.IndChaudMoisSemaineDTO = aXml_Scenario.Element("Autorisation_ch").Element("Autorisation_mois").Value;
                m_RT_Data_Scenario_Zone.IndFroidJourHeureDTO = aXml_Scenario.Element("Autorisation_fr").Element("Autorisation_jour").Value;
                m_RT_Data_Scenario_Zone.IndFroidMoisSemaineDTO = aXml_Scenario.Element("Autorisation_fr").Element("Autorisation_mois").Value;
                m_RT_Data_Scenario_Zone.IndEclairageJourHeureDTO = aXml_Scenario.Element("eclairage").Element("eclairage_jour").Value;
                m_RT_Data_Scenario_Zone.IndEclairageMoisSemaineDTO = aXml_Scenario.Element("eclairage").Element("eclairage_mois").Value;
                m_RT_Data_Scenario_Zone.IndVentJourHeureDTO = aXml_Scenario.Element("ventilation").Element("ventilation_jour").Value;
                m_RT_Data_Scenario_Zone.IndVentMoisSemaineDTO = aXml_Scenario.Element("ventilation").Element("ventilation_mois").Value;
                m_RT_Data_Scenario_Zone.ECS_Nocc = float.Parse(aXml_Scenario.Element("ecs").Element("ECS_Nocc").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite = float.Parse(aXml_Scenario.Element("ecs").Element("ECS_L_Semaine_Unite").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                m_RT_Data_Scenario_Zone.IndECSJourHeureDTO = aXml_Scenario.Element("ecs").Element("ECS_cle_repartition_jour").Value;
                m_RT_Data_Scenario_Zone.IndECSMoisSemaineDTO = aXml_Scenario.Element("ecs").Element("ECS_cle_repartition_mois").Value;

                // Locals are numbered 0, 1, 2 in document order, matching their position in
                // Scenario_Local_Collection, which RatLoc and the per-local arrays index by.
                int InternalIndex=0;
                foreach (XElement aXmlLocal in aXml_Scenario.Element("local_collection").Elements("Local")) 
                {
                    RT_Data_Scenario_Local aRT_Data_Scenario_Local = new RT_Data_Scenario_Local();
                    aRT_Data_Scenario_Local.Index = InternalIndex;
                    aRT_Data_Scenario_Local.Name= aXmlLocal.Element("nom").Value;
                    aRT_Data_Scenario_Local.Rat_loc = float.Parse(aXmlLocal.Element("Rat_l").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    aRT_Data_Scenario_Local.N_occ_Nom = float.Parse(aXmlLocal.Element("Noccnom").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    // The XML names differ from the fields: Qmax_occ comes from W_Nadeq and
                    // Wmax_occ from kg_h_nadeq.
                    aRT_Data_Scenario_Local.Qmax_occ = float.Parse(aXmlLocal.Element("W_Nadeq").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    aRT_Data_Scenario_Local.Wmax_occ = float.Parse(aXmlLocal.Element("kg_h_nadeq").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    aRT_Data_Scenario_Local.TxOccJourHeureDTO = aXmlLocal.Element("occupation").Element("occupation_jour").Value;
                    aRT_Data_Scenario_Local.TxOccMoisSemaineDTO = aXmlLocal.Element("occupation").Element("occupation_mois").Value;
                    aRT_Data_Scenario_Local.Qmax_proc = float.Parse(aXmlLocal.Element("Apport_Autre_W").Element("W_Apport_autre").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    aRT_Data_Scenario_Local.Ind_Qmax_proc_JourHeureDTO = aXmlLocal.Element("Apport_Autre_W").Element("Apport_autre_W_jour").Value;
                    aRT_Data_Scenario_Local.Ind_Qmax_proc_MoisSemaineDTO= aXmlLocal.Element("Apport_Autre_W").Element("Apport_autre_W_mois").Value;
                    aRT_Data_Scenario_Local.Wmax_proc = float.Parse(aXmlLocal.Element("Apport_Autre_H").Element("H_Apport_autre").Value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                    aRT_Data_Scenario_Local.Ind_Wmax_proc_JourHeureDTO = aXmlLocal.Element("Apport_Autre_H").Element("Apport_autre_H_jour").Value;
                    aRT_Data_Scenario_Local.Ind_Wmax_proc_MoisSemaineDTO = aXmlLocal.Element("Apport_Autre_H").Element("Apport_autre_H_mois").Value;
                    m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Add(aRT_Data_Scenario_Local);
                    InternalIndex++;
                }
            }
            catch (Exception) 
            {
                 throw new InputDataException("erreur de chargement du fichier scenario");
            }
        }
        /// <summary>
        /// Runs the base internal gains first, then sums over all locals m_Azone × RatLoc × the two
        /// index tables × Qmax_proc. With area 100, RatLoc 0.5, indices 1 and 0.5 and Qmax_proc 10,
        /// one local adds 250. The total replaces the value for step m_TSimul rather than adding to
        /// it.
        /// </summary>
        protected override void Calcul_Apports_Internes(int m,int s,int j,int h) {
            base.Calcul_Apports_Internes(m,s,j,h);
            double mQ = 0;
            for (int iLocal = 0; iLocal < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; iLocal++) {
                mQ += m_Azone * (double)RatLoc[iLocal] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[iLocal].Ind_Qmax_proc_MoisSemaine[m,s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[iLocal].Ind_Qmax_proc_JourHeure[j,h] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[iLocal].Qmax_proc;
            }
            Typologie.Consommation_autres_equipements[m_TSimul] = mQ;
        }
    }
}
