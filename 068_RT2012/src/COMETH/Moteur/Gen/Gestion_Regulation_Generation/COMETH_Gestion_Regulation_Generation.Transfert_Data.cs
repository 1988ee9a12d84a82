// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Generation.cs): the transfer entry point Transfert_Data that
// COMETH_Generation calls (its distribution and generator steps stand in the other parts), with the upstream-source and
// CTA cooling steps and the upstream-source check it needs.
using System.Collections.Generic;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Moteur.Dis.Distribution_CTA;
using COMETH.Moteur.Dis.Distribution_Groupe;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.EspaceTampon;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using COMETH.Data.Sortie.Gen.Data_Source_Amont;
using COMETH.Moteur.Sto.Eau_Chaude;
using RT2012.Extensions.Production_Stockage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Ecs;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.ECS;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement;
using COMETH.Moteur.Generation.Machines_Thermodynamiques.Reversible;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation
    {

        /// <summary>
        /// Builds the engine-side generation objects from the input regulation data in a fixed
        /// order: generators first, then the primary DHW, heating and cooling distributions, then
        /// the air-handling heating and cooling networks, then the upstream sources. Only after
        /// that does it check the upstream links and seed a counter for each generator. Upstream
        /// sources come after the generators because the source step reaches only generators
        /// already held in m_Generateur_Collection. The check comes after the source step so that
        /// it sees the links made there.
        /// </summary>
        public virtual void Transfert_Data(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection)
        {
            IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur = aGestionRegulationGeneration.IGenerateur_iterator;
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> lEnum_Dist_Primaire_ECS = aGestionRegulationGeneration.IDist_Primaire_ECS_iterator;
            // The heating enumerator is passed to both the DHW step and the heating step. Since
            // both receive the same object, the heating step starts wherever the DHW step left it.
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud = aGestionRegulationGeneration.IDist_Primaire_Chaud_iterator;
            IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> lEnum_Dist_Primaire_Froid = aGestionRegulationGeneration.IDist_Primaire_Froid_iterator;
            IEnumerator<NORBEMEX_Distribution_CTA_Chaud> lEnum_Dist_CTA_Chaud = aGestionRegulationGeneration.IDist_CTA_Chaud_iterator;
            IEnumerator<NORBEMEX_Distribution_CTA_Froid> lEnum_Dist_CTA_Froid = aGestionRegulationGeneration.IDist_CTA_Froid_iterator;
            // The upstream-source enumerator is read only by the ventilation step below, through
            // MoveNext.
            IEnumerator<NORBEMEX_Data_Source_Amont> lEnum_Source_Amont = aGestionRegulationGeneration.ISource_Amont_iterator;

            //Generateur
            TranfertGenerateurs(aGestionRegulationGeneration, lEnum_Generateur);
            //Dist Primaire SBO
            TransfertDistributionsPrimairesECS(lEnum_Dist_Primaire_ECS, lEnum_Dist_Primaire_Chaud);
            //Dist Primaire Chaud
            TransfertDistributionsPrimairesChaud(lEnum_Dist_Primaire_Chaud);
            //Dist Primaire Froid
            TransfertDistributionsPrimairesFroid(lEnum_Dist_Primaire_Froid);
            //Dist CTA Chaud
            TranfertDistributionsCtaChaud(lEnum_Dist_CTA_Chaud);
            //Dist CTA Froid
            TranfertDistributionsCtaFroid(lEnum_Dist_CTA_Froid, aVentilation_Mecanique_Projet_Collection);
            // Source Amont production
            TransfertVentilationsMecaniques(aVentilation_Mecanique_Projet_Collection, lEnum_Source_Amont);
            //Doit-on arrêter le calcul si connexion source amont generateur ratée.
            CheckConnectionSourceAmontGenerateurThermo();

            // Runs after every transfer step, so each generator in the collection at this point,
            // including any added by the steps above, gets a starting count of zero under its own
            // key.
            foreach (IMoteur_Generateur IGen in m_Generateur_Collection)
            {
                m_Nb_Basculements_Generateurs.Add(IGen, 0);
            }
        }

        /// <summary>
        /// Stops the simulation at the first thermodynamic generator that has no upstream source.
        /// Single-service absorption-gas and electric units need their own Source_Amont, and
        /// reversible units need one on both their heating and their cooling sub-generator.
        /// Generators of any other type pass unchecked.
        /// </summary>
        private void CheckConnectionSourceAmontGenerateurThermo()
        {
            foreach (IMoteur_Generateur IGen in m_Generateur_Collection)
            {
                // The three absorption-gas service classes are each read through the
                // single-service base type to reach Source_Amont. The error names the generator by
                // the Index and Name it holds as a COMETH_Generateur.
                if (IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage || IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Froid || IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs)
                {
                    if ((IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste).Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur AbsoGaz Monoposte : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
                if (IGen is COMETH_Generateur_Thermodynamique_Elec_Chauffage || IGen is COMETH_Generateur_Thermodynamique_Elec_Refroidissement || IGen is COMETH_Generateur_Thermodynamique_Elec_ECS)
                {
                    if ((IGen as COMETH_Generateur_Thermodynamique_Elec_MonoPoste).Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur Elec Monoposte : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }

                if (IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible)
                {
                    // Either side being unlinked is enough to throw, so a reversible unit with
                    // only its heating side connected still fails.
                    if ((IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Source_Amont == null || (IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur AbsoGaz Reversible : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
                if (IGen is COMETH_Generateur_Thermodynamique_Elec_Reversible)
                {
                    if ((IGen as COMETH_Generateur_Thermodynamique_Elec_Reversible).Generateur_Thermo_Chauffage.Source_Amont == null || (IGen as COMETH_Generateur_Thermodynamique_Elec_Reversible).Generateur_Thermo_Refroidissement.Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur Elec Reversible : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
            }
        }

        /// <summary>
        /// For each upstream source in the input, builds its engine object, stores it and passes it
        /// to every generator. For extract-air sources it also finds the ventilation unit whose
        /// exhaust the source uses. Returns the extraction id of the last source that took the
        /// extract-air branch, or 0 when none did.
        /// </summary>
        private int TransfertVentilationsMecaniques(COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection, IEnumerator<NORBEMEX_Data_Source_Amont> lEnum_Source_Amont)
        {
            // Overwritten by each extract-air source in turn, so only the last one's id survives
            // to the return.
            int Id_DF_SF_Extract = 0;
            //source amont production
            while (lEnum_Source_Amont.MoveNext())
            {
                IMoteur_Source_Amont ISource_Amont_Temp = null;

                // Plain source data gives a new COMETH_Source_Amont. Extension data is built by
                // ExtensionsManager and then starts with an empty list of connected thermodynamic
                // generators.
                if (lEnum_Source_Amont.Current is COMETH_Data_Source_Amont)
                {
                    ISource_Amont_Temp = new COMETH_Source_Amont(lEnum_Source_Amont.Current as COMETH_Data_Source_Amont);
                }
                else if (lEnum_Source_Amont.Current is IData_Source_Amont_Extension)
                {
                    ISource_Amont_Temp = ExtensionsManager.AjouteSourceAmontAuMoteur(lEnum_Source_Amont.Current as IData_Source_Amont_Extension);
                    ISource_Amont_Temp.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
                }
                // Added to the collection before the generator and ventilation links are made;
                // those links later set fields on this same object.
                m_Source_Amont_Collection.Add(ISource_Amont_Temp);

                // RE2020-only part left out: the upstream-source output records, absent from 068's generation regulation outputs.

                // On associe la source amont aux générateurs AbsoGaz/ELEC
                foreach (IMoteur_Generateur IGenerateur in m_Generateur_Collection)
                {
                    // The source is passed to every generator in turn. For a tank assembly, what
                    // is passed is the generator stored in a tank slot rather than the assembly
                    // itself: slot 0 for base-only and instantaneous assemblies, slots 0 and 1 for
                    // base-plus-backup and tank assemblies, and slot 1 only for the two SSC
                    // assemblies.
                    if (IGenerateur is COMETH_Assemblage_Ballon_BaseSeule)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_BaseSeule).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_AS_Instantane)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_Base_et_Appoint)
                    {
                        // The base generator and the backup generator are both passed the same
                        // source object, one after the other.
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        IMoteur_Generateur IGenerateur_Thermodynamique_Appoint = (IGenerateur as COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Appoint, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_AS_Ballon)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)
                    {
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                    {
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is IMoteur_Production_Stockage_Extension)
                    {
                        // Extension production-storage units always pass slot 0 and pass slot 1
                        // only when Generateur_Ballon holds more than one entry. For example, a
                        // count of 1 passes a single generator.
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        if ((IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon.Count > 1)
                        {
                            IMoteur_Generateur IGenerateur_Thermodynamique_Appoint = (IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon[1].Generateur_Pour_Stockage;
                            AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Appoint, ISource_Amont_Temp);
                        }
                    }
                    else
                    {
                        // Any generator not matched by the assembly cases above is passed as it
                        // stands.
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur, ISource_Amont_Temp);
                    }
                }

                //Gérer les sources amonts aur air extrait (et les sources amont extensions qui nomment la VMC qu'elles lisent)
                if (ISource_Amont_Temp.Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Extrait
                    || (ISource_Amont_Temp is IMoteur_Source_Amont_Extension && ISource_Amont_Temp.Id_DF_SF_Extraction != 0))
                {
                    // Reached for extract-air sources, and for extension sources whose
                    // Id_DF_SF_Extraction is non-zero whatever their air type. That id is compared
                    // against the Index of the ventilation units below.
                    Id_DF_SF_Extract = ISource_Amont_Temp.Id_DF_SF_Extraction;

                    // Récuperation de la VMC ou de la CTA
                    foreach (IMoteur_Ventilation_Mecanique VMC in aVentilation_Mecanique_Projet_Collection)
                    {
                        // Extension ventilation units are tried first, by Index. The loop does not
                        // stop at a match, so if two share the index the later one is kept.
                        if (VMC is IMoteur_Ventilation_Mecanique_Extension && VMC.Index == ISource_Amont_Temp.Id_DF_SF_Extraction)
                        {
                            ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC;
                        }
                    }
                    // Falls back to simple-flux extraction units, then double-flux units, then DAC
                    // centrals. Each time it lists units of that type and takes the first that
                    // AtIndex matches, and a later search runs only if the one before found
                    // nothing. For example, with id 3, no extension or simple-flux unit at 3 and a
                    // double-flux unit at 3, the double-flux unit is kept and centrals are never
                    // searched.
                    if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                    {
                        List<COMETH_VMC_Simple_Flux_Extraction> VMC_SF_Search = new List<COMETH_VMC_Simple_Flux_Extraction>();
                        foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                        {
                            if (IVMC is COMETH_VMC_Simple_Flux_Extraction)
                            {
                                VMC_SF_Search.Add(IVMC as COMETH_VMC_Simple_Flux_Extraction);
                            }
                        }
                        // List.Find returns null when no element matches, which is what lets the
                        // next fallback run.
                        ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC_SF_Search.Find(COMETH_Search<COMETH_VMC_Simple_Flux_Extraction>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                        VMC_SF_Search = null;
                        if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                        {
                            List<COMETH_VMC_Double_Flux> VMC_DF_Search = new List<COMETH_VMC_Double_Flux>();
                            foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                            {
                                if (IVMC is COMETH_VMC_Double_Flux)
                                {
                                    VMC_DF_Search.Add(IVMC as COMETH_VMC_Double_Flux);
                                }
                            }
                            ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC_DF_Search.Find(COMETH_Search<COMETH_VMC_Double_Flux>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                            VMC_DF_Search = null;
                            if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                            {
                                List<COMETH_Centrale_Double_Flux_DAC> DAC_SF_Search = new List<COMETH_Centrale_Double_Flux_DAC>();
                                foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                                {
                                    if (IVMC is COMETH_Centrale_Double_Flux_DAC)
                                    {
                                        DAC_SF_Search.Add(IVMC as COMETH_Centrale_Double_Flux_DAC);
                                    }
                                }
                                ISource_Amont_Temp.VMC_DF_SF_Extraction = DAC_SF_Search.Find(COMETH_Search<COMETH_Centrale_Double_Flux_DAC>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                                DAC_SF_Search = null;
                                // The source name is needed only for the error message, so it is
                                // read here, from the data object according to its type. It stays
                                // empty if the data is neither type.
                                string lName_SourceAmont = "";
                                if (lEnum_Source_Amont.Current is COMETH_Data_Source_Amont)
                                {
                                    lName_SourceAmont = (lEnum_Source_Amont.Current as COMETH_Data_Source_Amont).Name;
                                }
                                else if (lEnum_Source_Amont.Current is IData_Source_Amont_Extension)
                                {
                                    lName_SourceAmont = (lEnum_Source_Amont.Current as IRT_Data_Source_Amont).Name;
                                }
                                // Thrown only when all four searches have come up empty; the
                                // message names the source and its index.
                                if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                                {
                                    throw new SimulationException("Source Amont sur air extrait (nom:" + lName_SourceAmont + ", index:" + ISource_Amont_Temp.Index.ToString() + "): aucune ventilation mécanique de type simple flux par extraction, double flux ou centrale de traitement d'air n'est connectée.");
                                }

                            }

                        }
                    }
                }
            }

            return Id_DF_SF_Extract;
        }

        /// <summary>
        /// For each air-handling cooling network in the input, wraps it in a new intergroup cooling
        /// distribution with its own regulation, output records and a fresh index. That
        /// distribution is then added to the primary cooling collection with empty loss and
        /// consumption broadcast lists.
        /// </summary>
        private void TranfertDistributionsCtaFroid(IEnumerator<NORBEMEX_Distribution_CTA_Froid> lEnum_Dist_CTA_Froid, COMETH_Ventilation_Mecanique_Collection vmc)
        {
            //DISTRIBUTIONS CTA FROID----------------------------------
            while (lEnum_Dist_CTA_Froid.MoveNext())
            {
                COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe;
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe;

                // The three output records are chained. The group record goes into the regulation
                // record's collection, and the regulation record is attached to the intergroup
                // record that the new distribution receives.
                Data_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                Data_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();


                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(Data_Sortie_Distribution_Groupe);
                Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                // RE2020-only part left out: the intergroup cooling output collection, absent from 068's generation regulation outputs.

                List<int> List_Id = new List<int>();
                // Picks the smallest index from 1 up that no primary cooling distribution holds
                // yet; for example, with 1, 2 and 4 in use the new one gets 3. Each new
                // distribution is added before the next pass, so two networks in a row with 1 and
                // 2 in use get 3 and then 4.
                foreach (COMETH_Distribution_Intergroupe_Froid P in m_Dist_Primaire_Froid_Collection)
                {
                    List_Id.Add(P.Index);
                }
                int lIndex = 1;
                while (List_Id.Contains(lIndex)) { lIndex++; }
                List_Id = null;

                COMETH_Distribution_Intergroupe_Froid lDistributionIntergroupeFroid_Temp;
                COMETH_Distribution_CTA_Froid lDistribution_CTA_Temp;

                // The intergroup distribution and its regulation are both built from the network's
                // Type_2nd. The CTA distribution itself is built from the whole input item and the
                // group output record.
                lDistributionIntergroupeFroid_Temp = new COMETH_Distribution_Intergroupe_Froid(lEnum_Dist_CTA_Froid.Current.Type_2nd, Data_Sortie_Distribution_Intergroupe, lIndex);
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid = new COMETH_Gestion_Regulation_Intergroupe_Froid(lEnum_Dist_CTA_Froid.Current.Type_2nd, Data_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                lDistribution_CTA_Temp = new COMETH_Distribution_CTA_Froid(lEnum_Dist_CTA_Froid.Current, Data_Sortie_Distribution_Groupe);
                // The CTA distribution's cooling regulation comes from the input's
                // IGestion_Regulation_CTA_Froid, separately from the intergroup regulation built
                // just above.
                lDistribution_CTA_Temp.Gestion_Regulation_Froid = new COMETH_Gestion_Regulation_CTA_Froid(lEnum_Dist_CTA_Froid.Current.IGestion_Regulation_CTA_Froid);
                // The air-handling unit is linked to the regulation by COMETH_Projet (List_Id_Gr_Ven), as for the CTA heating networks.
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lDistribution_CTA_Temp);
                // Registers the new distribution, then opens its three broadcast lists under its
                // index, so the index chosen above is the key for its losses and consumption.
                m_Dist_Primaire_Froid_Collection.Add(lDistributionIntergroupeFroid_Temp);
                // These entries are keyed by the new index, which the search above keeps distinct
                // from every index already in the collection.
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Conso>());
            }
        }
    }
}
