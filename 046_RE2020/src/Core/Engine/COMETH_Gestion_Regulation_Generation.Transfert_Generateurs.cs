/*
 * Turns the generator data objects of one generation-management block into engine objects and
 * sorts them into the class's shared collections. TranfertGenerateurs walks the enumerator once
 * and picks a branch by the runtime type of each item: five tank-assembly types, an extension
 * production-storage type, and a fallback built by a service factory for any other non-null item.
 * Each branch creates an output record tagged with the block's Index and builds the engine object
 * around it. It then registers the tank's storage generators in m_Generateur_Collection, the CH
 * and ECS base/backup lists and the assembly-count map, and subscribes ECS tanks to the
 * distribution broadcast event. AddSourceAmontEnReferenceDansGenerateursThermos links heat-pump
 * generators and an upstream source in both directions, matching on the source's Index.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.Security;
using System.Linq.Expressions;


namespace RE2020.Core.Engine
{
    internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Reads items from the enumerator's current position, calling MoveNext before the first
        /// read, so a fresh enumerator yields every item and one already advanced resumes where it
        /// stopped. Each item is handled on its own, and nothing is returned: all results go into
        /// the class's member collections and the output collections of
        /// m_Data_Sortie_Gestion_Regulation_Generation. The enumerator is neither reset nor
        /// disposed here.
        /// </summary>
        void TranfertGenerateurs(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur)
        {
            while (lEnum_Generateur.MoveNext())
            {
                // Reset on every pass so the tail of the loop adds to m_Generateur_Collection_2018
                // only the generators created for the current item. A null item matches no branch,
                // leaves all three null and adds nothing.
                IMoteur_Generateur lAppoint = null;
                IMoteur_Generateur lAppoint2 = null;
                IMoteur_Generateur generateur2018 = null;

                // The type tests run top to bottom and the first match wins. A data type that also
                // passes a later test is therefore handled only by the earlier branch, so
                // reordering these branches can change which engine type is built.
                if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_BaseSeule)
                {
                    // The output record is filled and added to the output collection before the
                    // engine object exists, because the constructor below takes this same record
                    // instance.
                    COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    // IdGeneration ties the record to the managing block through that block's
                    // Index, the same value every record made in this call receives.
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_BaseSeule)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lData_Sortie_Assemblage);

                    // Every engine constructor in this method gets the same Pos_Gen and
                    // Idraccord_Gnr taken from the managing block.
                    COMETH_Assemblage_Ballon_BaseSeule lAssemblage_Ballon = new COMETH_Assemblage_Ballon_BaseSeule((COMETH_Data_Assemblage_Ballon_BaseSeule)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    // Data is set after construction so the engine object keeps a reference to the
                    // raw input item it came from.
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // Entry 0 of Generateur_Ballon must exist. Its storage generator is handled as
                    // the tank's base or backup generator from here on.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // The count map keys on the generator object and stores how many identical
                    // assemblies the tank data declares, so the tank's nb_assembl is attached to
                    // its generator.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint, ((COMETH_Data_Assemblage_Ballon_BaseSeule)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    // Only a generator whose Id_Fou_Gen pairs ECS with another service is
                    // classified and added directly to m_Generateur_Collection. A generator with
                    // any other mode is recorded only in the count map and, at the end of the
                    // loop, in the 2018 collection.
                    if (lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // The tank's own service picks the list. An ECS-only tank puts the
                        // generator on the ECS list and a Chauffage tank on the CH list. Any other
                        // value puts it on both: a Chauffage_et_ECS generator in a
                        // Chauffage_et_ECS tank lands on CH and ECS.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                        {
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        }
                        else if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                        { 
                            m_Generateurs_Base_Appoint_CH.Add(lAppoint);
                        }
                        else
                        { 
                            m_Generateurs_Base_Appoint_CH.Add(lAppoint);
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        }
                        // Added after the tank itself, so in m_Generateur_Collection the tank
                        // comes before its generator.
                        m_Generateur_Collection.Add(lAppoint);
                    }
                    // m_Assemblage_Ballon_Collection holds the tank objects, separate from the
                    // flat generator collection that already contains them.
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    // Each ECS tank adds one handler to the event, the
                    // Recoit_Variables_Distribution_ECS method of its generic assembly. One event
                    // raise then reaches every ECS tank transferred so far.
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                    {
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                    }
                }
                else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                {
                    // The instantaneous variant has its own output record type and its own output
                    // collection. The other tank variants share the Autre type and collection.
                    COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection.Add(lData_Sortie_Assemblage);

                    // Built from the same record instance that was just added to the instantaneous
                    // output collection.
                    COMETH_Assemblage_Ballon_AS_Instantane lAssemblage_Ballon = new COMETH_Assemblage_Ballon_AS_Instantane((COMETH_Data_Assemblage_Ballon_AS_Instantane)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // This variant, like the base-only one, reads only the first storage
                    // generator.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint, ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    if (lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // Only an ECS-only tank puts the generator on a list here. In a Chauffage
                        // tank the generator is still added to m_Generateur_Collection but goes on
                        // neither the CH nor the ECS list.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                        {
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        }
                        m_Generateur_Collection.Add(lAppoint);
                    }
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                }
                else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                {
                    // This two-generator variant writes into the shared Autre output collection.
                    // IdGeneration is not set in this branch.
                    COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lData_Sortie_Assemblage);

                    // The constructor receives the record whose fields were set just above.
                    COMETH_Assemblage_Ballon_AS_Ballon lAssemblage_Ballon = new COMETH_Assemblage_Ballon_AS_Ballon((COMETH_Data_Assemblage_Ballon_AS_Ballon)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // Entry 0 is the first of the two storage generators this variant reads.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint, ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    // Here the tank is added to m_Assemblage_Ballon_Collection before its
                    // generators are classified. In most other branches that add comes last.
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    if (lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // Only an ECS-only tank puts the first generator on the ECS list. This
                        // branch never fills the CH list.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        m_Generateur_Collection.Add(lAppoint);
                    }

                    // Entry 1 must exist as well. Both generators get the same nb_assembl from the
                    // tank data.
                    lAppoint2 = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint2, ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    // The second generator goes through the same mode test, independently of the
                    // result for the first.
                    if (lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // As for the first generator, only an ECS-only tank puts it on the ECS
                        // list.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                        m_Generateur_Collection.Add(lAppoint2);
                    }
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                }
                else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                {
                    // Base-and-backup tanks classify both generators with the same three-way rule
                    // the base-only branch uses.
                    COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lData_Sortie_Assemblage);

                    // Constructed with the record set just above, and with the block's position
                    // and connection values.
                    COMETH_Assemblage_Ballon_Base_et_Appoint lAssemblage_Ballon = new COMETH_Assemblage_Ballon_Base_et_Appoint((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // First generator, index 0: it gets the tank's nb_assembl count and is
                    // classified below.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint, ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    if (lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // ECS-only tank goes to ECS, Chauffage tank to CH, any other tank service
                        // to both lists.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        else if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                                m_Generateurs_Base_Appoint_CH.Add(lAppoint);
                        else
                        {
                            m_Generateurs_Base_Appoint_CH.Add(lAppoint);
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        }
                        
                        // Added only when the mode test above passes, so a single-service
                        // generator is not in m_Generateur_Collection directly.
                        m_Generateur_Collection.Add(lAppoint);
                    }

                    // Second generator, index 1, with the same count and the same rule.
                    lAppoint2 = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint2, ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    if (lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        // Same three-way choice by the tank's service as for the first generator.
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                        else if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                                m_Generateurs_Base_Appoint_CH.Add(lAppoint2);
                        else
                        {
                            m_Generateurs_Base_Appoint_CH.Add(lAppoint2);
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                        }

                        // Added after the first generator, so m_Generateur_Collection keeps the
                        // order tank, then generator 0, then generator 1.
                        m_Generateur_Collection.Add(lAppoint2);
                    }
                    // Tank registered only after both generators are classified.
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                }
                else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)
                {
                    // In the independent variant only the second storage generator is counted and
                    // classified.
                    COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lData_Sortie_Assemblage);

                    // The constructor receives the Autre record filled just above.
                    COMETH_Assemblage_Ballon_SSC_ap_ch_Independant lAssemblage_Ballon = new COMETH_Assemblage_Ballon_SSC_ap_ch_Independant((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    // The first generator is read only so that it still reaches
                    // m_Generateur_Collection_2018 at the end of the loop. It is not counted and
                    // not classified.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // Entry 1 must exist. This generator alone gets the tank's nb_assembl count.
                    lAppoint2 = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint2, ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    // Same mode test as elsewhere. Only an ECS-only tank puts this generator on
                    // the ECS list.
                    if (lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        if (lAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                        m_Generateur_Collection.Add(lAppoint2);
                    }
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                }
                else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                {
                    // In the connected variant the second generator is registered without any mode
                    // test.
                    COMETH_Data_Sortie_Assemblage_Ballon_Autre lData_Sortie_Assemblage = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
                    lData_Sortie_Assemblage.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Assemblage.Name = lEnum_Generateur.Current.Name;
                    lData_Sortie_Assemblage.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    lData_Sortie_Assemblage.nb_assembl = ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lData_Sortie_Assemblage);

                    // Constructed from the same record instance that was added to the Autre output
                    // collection.
                    COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde lAssemblage_Ballon = new COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)lEnum_Generateur.Current, lData_Sortie_Assemblage, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    // As in the independent variant, the first generator only ends up in the 2018
                    // collection at the end of the loop.
                    lAppoint = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    lAssemblage_Ballon.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(lAssemblage_Ballon);

                    // Added to m_Generateur_Collection and to the ECS list whatever its Id_Fou_Gen
                    // and whatever the tank's service. It never goes on the CH list.
                    lAppoint2 = lAssemblage_Ballon.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    m_Generateur_Collection.Add(lAppoint2);
                    m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                    // Only this second generator is counted for this tank.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint2, ((COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)lEnum_Generateur.Current).Assemblage_Ballon.nb_assembl);
                    m_Assemblage_Ballon_Collection.Add(lAssemblage_Ballon);
                    // The subscription still depends on the tank's own service, unlike the
                    // unconditional ECS listing above.
                    if (Is_ECS(lAssemblage_Ballon.Id_Fou_Gen))
                        Broadcast_Variables_Distribution_ECS_Event += new Broadcast_Variables_Distribution(lAssemblage_Ballon.Assemblage_Ballon_Generique.Recoit_Variables_Distribution_ECS);
                }
                //Production en extension
                else if (lEnum_Generateur.Current is IData_Production_Stockage_Extension)
                {
                    // ExtensionsManager builds the engine object. Generateur_Ballon is then
                    // replaced by an empty list, which the loop below fills with one entry per
                    // exchanger-generator assembly, in data order.
                    IMoteur_Production_Stockage lProd_Stock = ExtensionsManager.AjouteProductionStockageAuMoteur(lEnum_Generateur.Current as IData_Production_Stockage_Extension);
                    lProd_Stock.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon>();

                    // Each element is cast to the COMETH data type so the parent
                    // production-storage Index can be written onto its ECS generator data; an
                    // element of another type raises InvalidCastException.
                    foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lAssemblageEchangeurGenerateur in (lEnum_Generateur.Current as IData_Production_Stockage_Extension).Assemblage_Echangeur_Generateur_Ballon_Collection)
                    {
                        ((COMETH_Data_Assemblage_Echangeur_Generateur_Ballon)lAssemblageEchangeurGenerateur).Generateur_ECS.Id_Parent_Production_Stockage = lEnum_Generateur.Current.Index;
                        // Every generator of the extension gets its own generic output record,
                        // named and indexed after its ECS generator data.
                        COMETH_Data_Sortie_Generateur lData_Sortie_ECS = new COMETH_Data_Sortie_Generateur();
                        lData_Sortie_ECS.Name = lAssemblageEchangeurGenerateur.IGenerateur_ECS.Name;
                        lData_Sortie_ECS.Index = lAssemblageEchangeurGenerateur.IGenerateur_ECS.Index;

                        // A fresh ECS factory builds each exchanger-generator object with the
                        // block's position and connection values and the output record just made.
                        IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon generateur_Echangeur_Pour_Ballon = (new COMETH_Fabrique_Generateur_ECS ()).Create_Generateur_Production_Stockage_ECS(lAssemblageEchangeurGenerateur, lData_Sortie_ECS, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr, true, false, 0d);

                        // Appended before the solar check, because that check reaches the new
                        // object as the last list element.
                        lProd_Stock.Generateur_Ballon.Add(generateur_Echangeur_Pour_Ballon);
                        // IdGeneration is set after creation, but the same instance was passed to
                        // the factory, so the record stored below carries it.
                        lData_Sortie_ECS.IdGeneration = aGestionRegulationGeneration.Index;
                        m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Add(lData_Sortie_ECS);

                        // Solar loops get an extra output record. Which side holds the link
                        // depends on whether the loop data is the COMETH type or an extension
                        // type.
                        if (lAssemblageEchangeurGenerateur.IGenerateur_ECS is NORBEMEX_Data_Boucle_Solaire)
                        {
                            COMETH_Data_Sortie_Boucle_Solaire _Data_Sortie_Boucle_Solaire = new COMETH_Data_Sortie_Boucle_Solaire();
                            _Data_Sortie_Boucle_Solaire.Name = lAssemblageEchangeurGenerateur.IGenerateur_ECS.Name;
                            _Data_Sortie_Boucle_Solaire.Index = lAssemblageEchangeurGenerateur.IGenerateur_ECS.Index;
                            // Count - 1 is the generator added just above. For the COMETH solar
                            // loop the record is attached to the engine object.
                            if (lAssemblageEchangeurGenerateur.IGenerateur_ECS is COMETH_Data_Boucle_Solaire)
                                (lProd_Stock.Generateur_Ballon[lProd_Stock.Generateur_Ballon.Count - 1].Generateur_Pour_Stockage as COMETH_Boucle_Solaire).Data_Sortie_Boucle_Solaire = _Data_Sortie_Boucle_Solaire;
                            else
                            {
                                // For other solar loop types the record keeps a reference to the
                                // engine object and is flagged as associated with an extension
                                // loop. This branch does not add the record to any collection.
                                _Data_Sortie_Boucle_Solaire.Boucle_Solaire_Extension_Associe = lProd_Stock.Generateur_Ballon[lProd_Stock.Generateur_Ballon.Count - 1].Generateur_Pour_Stockage as IMoteur_Boucle_Solaire;
                                _Data_Sortie_Boucle_Solaire.IsAssociatedToBoucleSolaireExtension = true;
                            }
                        }
                    }

                    // The production-storage object goes into the flat generator collection before
                    // its generators, as tanks do.
                    m_Generateur_Collection.Add(lProd_Stock);
                    // The match is made on the data object's ToString text, upper-cased, so it is
                    // case-insensitive. For example, a string containing "Jalvavik" is caught.
                    if (lEnum_Generateur.Current.ToString().ToUpper().Contains("JALVAVIK"))
                        m_t5_JALVAVIK_Geopacsystem_Collection.Add(lProd_Stock);

                    // Entry 0 requires at least one assembly in the extension data. The count is
                    // fixed at 1 instead of a declared nb_assembl.
                    lAppoint = lProd_Stock.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint, 1);
                    // Classification uses the production-storage object's service with only two
                    // cases. ECS puts the generator on the ECS list and Chauffage_et_ECS on both
                    // lists; any other service adds it to neither list, though it is still added
                    // to m_Generateur_Collection.
                    if (lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                        || lAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        m_Generateur_Collection.Add(lAppoint);
                        if (lProd_Stock.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                        {
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                        }
                        else if (lProd_Stock.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                        {
                            m_Generateurs_Base_Appoint_ECS.Add(lAppoint);
                            m_Generateurs_Base_Appoint_CH.Add(lAppoint);
                        }
                    }

                    // The second generator is optional here, unlike the fixed two-generator tank
                    // variants. With a single assembly, lAppoint2 stays null.
                    if (lProd_Stock.Generateur_Ballon.Count>1)
                    {
                        lAppoint2 = lProd_Stock.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        // Same fixed count of 1 and the same two-case rule as the first generator.
                        m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lAppoint2, 1);
                        if (lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                            || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                            || lAppoint2.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                        {
                            m_Generateur_Collection.Add(lAppoint2);
                            if (lProd_Stock.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            {
                                m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                            }
                            else if (lProd_Stock.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            {
                                m_Generateurs_Base_Appoint_ECS.Add(lAppoint2);
                                m_Generateurs_Base_Appoint_CH.Add(lAppoint2);
                            }
                        }
                    }
                    // Registered with the tank assemblies so it is kept alongside them in
                    // m_Assemblage_Ballon_Collection.
                    m_Assemblage_Ballon_Collection.Add(lProd_Stock);
                }
                else if (lEnum_Generateur.Current != null)
                {
                    // Fallback for any non-null item that matched no earlier type. It gets a
                    // generic output record with the block's Index.
                    COMETH_Data_Sortie_Generateur lData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
                    lData_Sortie_Generateur.Index = lEnum_Generateur.Current.Index;
                    lData_Sortie_Generateur.IdGeneration = aGestionRegulationGeneration.Index;
                    lData_Sortie_Generateur.Name = lEnum_Generateur.Current.Name;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Add(lData_Sortie_Generateur);                    


                    // The service factory chooses the concrete generator from the data. Keeping it
                    // in generateur2018 sends it to the 2018 collection below.
                    generateur2018 = (new COMETH_Fabrique_Generateur_Service ()).Create_Generateur(lEnum_Generateur.Current, lData_Sortie_Generateur, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
                    // Keeps a reference from the engine generator back to its input data.
                    generateur2018.Data = lEnum_Generateur.Current;
                    m_Generateur_Collection.Add(generateur2018);
                }
                // Per item, m_Generateur_Collection_2018 receives either the fallback generator or
                // up to two tank or extension generators, in the order fallback, first, second.
                // The tank and production-storage objects themselves are never added to it.
                if (generateur2018 != null)
                {
                    m_Generateur_Collection_2018.Add(generateur2018);
                }
                if (lAppoint != null)
                {
                    m_Generateur_Collection_2018.Add(lAppoint);
                }
                if (lAppoint2 != null)
                {
                    m_Generateur_Collection_2018.Add(lAppoint2);
                }
            }
        }

        /// <summary>
        /// Links only when the generator's data Id_Source_Amont equals the source's Index. The cast
        /// of Data throws if a thermodynamic generator's data is not
        /// IData_Generateur_Thermodynamique. For multi-service heat pumps the sub-generators are
        /// added to the source's connected list, not the wrapper, and the wrapper gets
        /// Source_Amont. A second check then links reversible sub-generators by their own
        /// Id_Source_Amont.
        /// </summary>
        void AddSourceAmontEnReferenceDansGenerateursThermos(IMoteur_Generateur lGene_Thermo, IMoteur_Source_Amont lSource_Amont)
        {
            //Si le genérateur est une PaC
            if (lGene_Thermo is IMoteur_Generateur_Thermodynamique
                && ((IData_Generateur_Thermodynamique)((IMoteur_Generateur_Thermodynamique)lGene_Thermo).Data).Id_Source_Amont == lSource_Amont.Index)
            {
                // Double-service: heating and ECS sub-generators are added together. The Contains
                // test on the heating one alone keeps a repeat call from adding the pair twice.
                if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Double_service)
                {
                    if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains(((IMoteur_Generateur_Thermodynamique_Double_service)lGene_Thermo).Generateur_Thermo_Chauffage))
                    {
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Double_service)lGene_Thermo).Generateur_Thermo_Chauffage);
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Double_service)lGene_Thermo).Generateur_Thermo_ECS);
                        ((IMoteur_Generateur_Thermodynamique)lGene_Thermo).Source_Amont = lSource_Amont;
                    }
                }
                else if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Triple_service)
                {
                    // Triple-service: heating, ECS and cooling sub-generators are added as a
                    // group, again guarded only by the heating entry.
                    if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains(((IMoteur_Generateur_Thermodynamique_Triple_service)lGene_Thermo).Generateur_Thermo_Chauffage))
                    {
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Triple_service)lGene_Thermo).Generateur_Thermo_Chauffage);
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Triple_service)lGene_Thermo).Generateur_Thermo_ECS);
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Triple_service)lGene_Thermo).Generateur_Thermo_Refroidissement);
                        ((IMoteur_Generateur_Thermodynamique)lGene_Thermo).Source_Amont = lSource_Amont;
                    }
                }
                else if (lGene_Thermo is IMoteur_Generateur_Thermodynamique_Reversible)
                {
                    // Reversible: heating and cooling sub-generators are added, guarded by the
                    // heating entry.
                    if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains(((IMoteur_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage))
                    {
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage);
                        lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement);
                        ((IMoteur_Generateur_Thermodynamique)lGene_Thermo).Source_Amont = lSource_Amont;
                    }
                }
                else if (!lSource_Amont.Generateurs_Thermodynamiques_connectes.Contains(((IMoteur_Generateur_Thermodynamique)lGene_Thermo)))
                {
                    // Single-service heat pump: the generator itself is added once, and
                    // Source_Amont is set only when it was absent.
                    lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((IMoteur_Generateur_Thermodynamique)lGene_Thermo));
                    ((IMoteur_Generateur_Thermodynamique)lGene_Thermo).Source_Amont = lSource_Amont;
                }
            }

            //Si le sous generateur de la PaC réversible est une PaC et référence la source amont
            if (lGene_Thermo is COMETH_Generateur_Thermodynamique_Reversible)
            {
                // This check runs whether or not the block above linked anything, so a
                // sub-generator can be linked even when the wrapper's data points elsewhere. For
                // example, with wrapper data Id_Source_Amont 3, source Index 5 and heating
                // sub-generator Id_Source_Amont 5, only the heating sub-generator is linked.
                if (((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                {
                    lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage);
                    ((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Chauffage.Source_Amont = lSource_Amont;
                }

                // The cooling sub-generator is checked on its own, so either, both or neither
                // sub-generator can end up linked to this source.
                if (((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                {
                    lSource_Amont.Generateurs_Thermodynamiques_connectes.Add(((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement);
                    ((COMETH_Generateur_Thermodynamique_Reversible)lGene_Thermo).Generateur_Thermo_Refroidissement.Source_Amont = lSource_Amont;
                }
            }
        }
    }
}
