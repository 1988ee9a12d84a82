/*
 * Turns a stream of generator input records into engine objects for one generation-regulation
 * manager, and fills the manager's shared collections as it goes. For each record, the first
 * matching type test picks a branch: one of several storage-assembly kinds, a production-storage
 * extension, or, for any other non-null record, a service generator built by a factory. Each
 * branch creates an output record holding the record's Index and Name plus the manager's Index. It
 * builds the engine object with the manager's Pos_Gen and Idraccord_Gnr and adds it to
 * m_Generateur_Collection. The assembly and extension branches then take the base generator from
 * Generateur_Ballon slot 0 and, for some kinds, the backup from slot 1. They record a count for
 * each, may add them to the generator collection and to the heating and hot-water lists, and most
 * of them finally add the assembly to m_Assemblage_Ballon_Collection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using RT2012.Extensions;
using COMETH.Data;
using COMETH.Moteur;
using COMETH.Data.Sortie;
using COMETH.Moteur.Gen;
using COMETH.Data.Sortie.Gen;
using COMETH.Moteur.Gen.Generation;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Sto;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Extensions.EspaceTampon;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.Production_Stockage;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Moteur.Sto.Eau_Chaude;


namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
	public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
        #region private void TranfertGenerateurs(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur)
        /// <summary>
        /// Walks the enumerator from its current position until MoveNext returns false, so the
        /// caller decides where the walk starts. Nothing is returned: every result lands in
        /// m_Generateur_Collection, m_Assemblage_Ballon_Collection, m_Generateurs_Base_Appoint_CH,
        /// m_Generateurs_Base_Appoint_ECS, m_Nb_Assemblage_Generateurs_Base_Appoint and the output
        /// collections of m_Data_Sortie_Gestion_Regulation_Generation.
        /// </summary>
        private void TranfertGenerateurs(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur)
		{
			while (lEnum_Generateur.MoveNext())
			{
                // Both are reset to null for every record, and each branch fills only the ones it
                // uses.
                IMoteur_Generateur lMoteurGenerateur = null, lMoteurAppoint = null;

                // The type tests run in this order and only the first match is used, so a record
                // whose type passes several tests goes to the earliest branch. Reordering the
                // branches can change which engine object a record becomes.
                if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_BaseSeule)
				{
					#region Base seule

					#region Gestion des data de sortie

					// The output record is built and added to its collection before the engine
					// object, because the engine's constructor below takes it as an argument.
					COMETH_Data_Sortie_Assemblage_Ballon_Autre lAssemblageBallonAutre = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
					lAssemblageBallonAutre.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonAutre.Name = lEnum_Generateur.Current.Name;
					// IdGeneration ties the output record to this generation manager through the
					// manager's Index.
					lAssemblageBallonAutre.IdGeneration = aGestionRegulationGeneration.Index;
                    // nb_assembl comes from the input assembly. The same value is stored again
                    // below against the base generator.
                    lAssemblageBallonAutre.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_BaseSeule).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lAssemblageBallonAutre);

					#endregion Gestion des data de sortie


					#region Creation du moteur de l'objet 

					// The engine gets the typed input record, its output record, and the manager's
					// Pos_Gen and Idraccord_Gnr.
					COMETH_Assemblage_Ballon_BaseSeule lAssemblageBallonBaseSeule = new COMETH_Assemblage_Ballon_BaseSeule(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_BaseSeule, lAssemblageBallonAutre, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					// Data is set to the untyped input record after construction.
					lAssemblageBallonBaseSeule.Data = lEnum_Generateur.Current;
					// The whole assembly counts as a generator of this manager. Its inner
					// generators may also be added on their own below.
					m_Generateur_Collection.Add(lAssemblageBallonBaseSeule);

					#endregion Creation du moteur de l'objet 


					#region CreateGenerateur_App_ECS_Ajout_Boucle_Solaire

						//recuperation du generateur de base
                    lMoteurGenerateur = lAssemblageBallonBaseSeule.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // The base generator's count is set to the assembly's nb_assembl whatever its
                    // operating mode. For example, an input with nb_assembl 4 stores 4 against
                    // this generator object.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurGenerateur, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_BaseSeule).Assemblage_Ballon.nb_assembl);

                    // A base generator is registered as a separate engine generator, and sorted
                    // into the heating or hot-water lists, only when it runs as Chauffage_et_ECS or
                    // Chauffage_et_Refroidissement_et_ECS. The list depends on the assembly's own mode: ECS gives the
                    // hot-water list, CHAUFFAGE gives the heating list, and any other mode gives
                    // both.
                    if (lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        if (lAssemblageBallonBaseSeule.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                        else if (lAssemblageBallonBaseSeule.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurGenerateur);
                        else
                        {
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurGenerateur);
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                        }
                        // The base generator joins m_Generateur_Collection alongside the assembly
                        // that holds it, but only when it passes the mode check above.
                        m_Generateur_Collection.Add(lMoteurGenerateur);
					}

                    #endregion CreateGenerateur_App_ECS_Ajout_Boucle_Solaire

                    #region Creation de l'assemblage ballon general

					// The assembly is also listed among the storage assemblies, after its
					// generators have been sorted.
					m_Assemblage_Ballon_Collection.Add(lAssemblageBallonBaseSeule);
					#endregion Creation de l'assemblage ballon general

					#endregion Base seule
				}
				else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_AS_Instantane)
				{
					#region AS instantane

					#region Gestion des data de sortie

					// The instantaneous kind uses its own output type and output collection, while
					// the other assembly kinds share the Data_Sortie_Assemblage_Ballon_Autre
					// collection.
					COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lAssemblageBallonASInstantane = new COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane();
					lAssemblageBallonASInstantane.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonASInstantane.Name = lEnum_Generateur.Current.Name;
					lAssemblageBallonASInstantane.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonASInstantane.nb_assembl=(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon.nb_assembl;
					lAssemblageBallonASInstantane.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonASInstantane.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection.Add(lAssemblageBallonASInstantane);
					#endregion Gestion des data de sortie

					#region Creation du moteur de l'objet 

					// Built with the same arguments pattern as the other assemblies: typed input,
					// output record, Pos_Gen and Idraccord_Gnr.
					COMETH_Assemblage_Ballon_AS_Instantane lAssemblageBaseInstantane = new COMETH_Assemblage_Ballon_AS_Instantane(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Instantane, lAssemblageBallonASInstantane, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					lAssemblageBaseInstantane.Data = lEnum_Generateur.Current;
					m_Generateur_Collection.Add(lAssemblageBaseInstantane);

					#endregion Creation du moteur de l'objet 


					#region CreateGenerateur_App_ECS_Ajout_Boucle_Solaire
					//recuperation du generateur de base
                    lMoteurGenerateur = lAssemblageBaseInstantane.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // Only slot 0 is read for this kind, so only the base generator gets a count,
                    // set to the assembly's nb_assembl.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurGenerateur, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon.nb_assembl);

                    // For this assembly type only a Chauffage_et_ECS base generator is registered;
                    // Chauffage_et_Refroidissement_et_ECS is not considered. The generator can reach only the hot-water
                    // list and never enters the heating list, even when the assembly is not ECS.
                    // It is still added to the generator collection whatever the assembly mode.
                    if (lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    {
                        if (lAssemblageBaseInstantane.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);

                             m_Generateur_Collection.Add(lMoteurGenerateur);
					}
                    #endregion CreateGenerateur_App_ECS_Ajout_Boucle_Solaire


					#region Creation de l'assemblage ballon general

					// Listed among the storage assemblies like the base-only kind.
					m_Assemblage_Ballon_Collection.Add(lAssemblageBaseInstantane);
					#endregion Creation de l'assemblage ballon general

					#endregion AS instantane
				}
				else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_AS_Ballon)
				{
					#region AS Ballon

					#region Gestion des data de sortie

					// The AS ballon kind reuses the shared Autre output type and collection.
					COMETH_Data_Sortie_Assemblage_Ballon_Autre lAssemblageBallonASBallon = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
					lAssemblageBallonASBallon.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonASBallon.Name = lEnum_Generateur.Current.Name;
					lAssemblageBallonASBallon.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonASBallon.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.nb_assembl;
                    lAssemblageBallonASBallon.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lAssemblageBallonASBallon);

					#endregion Gestion des data de sortie

					#region Creation du moteur de l'objet 

					// Unlike the base-only and instantaneous kinds, this assembly has both a base
					// and a backup, read from slots 0 and 1 below.
					COMETH_Assemblage_Ballon_AS_Ballon lAssemblageBaseBallon = new COMETH_Assemblage_Ballon_AS_Ballon(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Ballon, lAssemblageBallonASBallon, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					lAssemblageBaseBallon.Data = lEnum_Generateur.Current;
					m_Generateur_Collection.Add(lAssemblageBaseBallon);

					#endregion Creation du moteur de l'objet 


					#region CreateGenerateur_App_ECS_Ajout_Boucle_Solaire
					//recuperation du generateur de base
                    lMoteurGenerateur = lAssemblageBaseBallon.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // The base generator's count is the assembly's nb_assembl.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurGenerateur, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.nb_assembl);

                    // Same rule as the instantaneous case: Chauffage_et_ECS only, and the hot-water list only
                    // when the assembly is ECS.
                    if (lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    {
                        if (lAssemblageBaseBallon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);

                        m_Generateur_Collection.Add(lMoteurGenerateur);
					}

					//recuperation de l'appoint
                    lMoteurAppoint = lAssemblageBaseBallon.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    // The backup gets the same nb_assembl as the base. For example, nb_assembl 2
                    // stores 2 for both generator objects. Reading slot 1 needs Generateur_Ballon
                    // to hold at least two entries.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurAppoint, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.nb_assembl);

                    // The backup follows the same Chauffage_et_ECS-only rule as the base generator above.
                    if (lMoteurAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    {
                        if (lAssemblageBaseBallon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);

                        m_Generateur_Collection.Add(lMoteurAppoint);
					}

					#endregion CreateGenerateur_App_ECS_Ajout_Boucle_Solaire


					#region Creation de l'assemblage ballon general

					// Listed among the storage assemblies after both of its generators are
					// handled.
					m_Assemblage_Ballon_Collection.Add(lAssemblageBaseBallon);
					#endregion Creation de l'assemblage ballon general

					#endregion AS Ballon
				}
				else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
				{
					#region Base et appoint

					#region Gestion des data de sortie

					// Base-and-backup assemblies also write into the shared Autre output
					// collection.
					COMETH_Data_Sortie_Assemblage_Ballon_Autre lAssemblageBallonBaseEtAppoint = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
					lAssemblageBallonBaseEtAppoint.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonBaseEtAppoint.Name = lEnum_Generateur.Current.Name;
					lAssemblageBallonBaseEtAppoint.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonBaseEtAppoint.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.nb_assembl;
                    lAssemblageBallonBaseEtAppoint.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.nb_assembl;                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lAssemblageBallonBaseEtAppoint);
					#endregion Gestion des data de sortie

					#region Creation du moteur de l'objet 

					// This kind sorts both its base and its backup with the wider mode rule used
					// by the base-only kind.
					COMETH_Assemblage_Ballon_Base_et_Appoint lAssemblageBaseEtAppoint = new COMETH_Assemblage_Ballon_Base_et_Appoint(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_Base_et_Appoint, lAssemblageBallonBaseEtAppoint, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					lAssemblageBaseEtAppoint.Data = lEnum_Generateur.Current;
					m_Generateur_Collection.Add(lAssemblageBaseEtAppoint);

					#endregion Creation du moteur de l'objet 

					#region CreateGenerateur_App_ECS_Ajout_Boucle_Solaire
					//recuperation du generateur de base
                    lMoteurGenerateur = lAssemblageBaseEtAppoint.Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // Slot 0 is the base generator. Its count is the assembly's nb_assembl.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurGenerateur, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.nb_assembl);

                    // Example: a Chauffage_et_ECS base generator in an assembly whose own mode is
                    // neither ECS nor Chauffage falls to the last case and is added to both the
                    // heating and the hot-water lists.
                    if (lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        if (lAssemblageBaseEtAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                        else if (lAssemblageBaseEtAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurGenerateur);
                        else
                        {
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurGenerateur);
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                        }

                             m_Generateur_Collection.Add(lMoteurGenerateur);
					}


					//recuperation de l'appoint
                    lMoteurAppoint = lAssemblageBaseEtAppoint.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    // The backup from slot 1 gets the same nb_assembl as the base.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurAppoint, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.nb_assembl);

                    // The backup is registered and sorted with the same Chauffage_et_ECS or Chauffage_et_Refroidissement_et_ECS rule
                    // and the same mode-to-list mapping as the base generator.
                    if (lMoteurAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || lMoteurAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        if (lAssemblageBaseEtAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);
                        else if (lAssemblageBaseEtAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurAppoint);
                        else
                        {
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurAppoint);
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);
                        }

                        m_Generateur_Collection.Add(lMoteurAppoint);

					}

					#endregion CreateGenerateur_App_ECS_Ajout_Boucle_Solaire



					#region Creation de l'assemblage ballon general

					// Listed among the storage assemblies once both generators are sorted.
					m_Assemblage_Ballon_Collection.Add(lAssemblageBaseEtAppoint);
					#endregion Creation de l'assemblage ballon general

					#endregion Base et appoint
				}
				else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant)
				{
					#region SSC appoint CH independant sur ballon sanitaire

					#region Gestion des data de sortie

					// The SSC kind with independent heating backup writes into the shared Autre
					// output collection.
					COMETH_Data_Sortie_Assemblage_Ballon_Autre lAssemblageBallonSSCAppIndependant = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
					lAssemblageBallonSSCAppIndependant.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonSSCAppIndependant.Name = lEnum_Generateur.Current.Name;
					lAssemblageBallonSSCAppIndependant.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonSSCAppIndependant.nb_assembl=(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon.nb_assembl;
                    lAssemblageBallonSSCAppIndependant.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lAssemblageBallonSSCAppIndependant);

					#endregion Gestion des data de sortie

					#region Creation du moteur de l'objet 

					// This assembly goes into m_Generateur_Collection, but this branch does not
					// add it to m_Assemblage_Ballon_Collection as the other assembly kinds do.
					COMETH_Assemblage_Ballon_SSC_ap_ch_Independant lAssemblageSSCAppIndependant = new COMETH_Assemblage_Ballon_SSC_ap_ch_Independant(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant, lAssemblageBallonSSCAppIndependant, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					lAssemblageSSCAppIndependant.Data = lEnum_Generateur.Current;
					m_Generateur_Collection.Add(lAssemblageSSCAppIndependant);
					#endregion Creation du moteur de l'objet 

					//recuperation du generateur dappoint dediée ECS
                    lMoteurAppoint = lAssemblageSSCAppIndependant.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    // Only the backup in slot 1 is taken for this kind. The base in slot 0 gets no
                    // count, no list entry and no separate registration here.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurAppoint, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon.nb_assembl);

                    // This follows the Chauffage_et_ECS-only rule of the instantaneous kind. The
                    // backup enters the hot-water list only for an ECS assembly, and the generator
                    // collection for any assembly mode.
                    if (lMoteurAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    {
                        if (lAssemblageSSCAppIndependant.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);

                        m_Generateur_Collection.Add(lMoteurAppoint);
					}
					#endregion SSC appoint CH independant sur ballon sanitaire
				}
				else if (lEnum_Generateur.Current is COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde)
				{
					#region SSC appoint CH sur ballon raccordé

					#region Gestion des data de sortie

					// The SSC kind with connected heating backup also writes into the shared Autre
					// output collection.
					COMETH_Data_Sortie_Assemblage_Ballon_Autre lAssemblageBallonSSCAppRaccorde = new COMETH_Data_Sortie_Assemblage_Ballon_Autre();
					lAssemblageBallonSSCAppRaccorde.Index = lEnum_Generateur.Current.Index;
					lAssemblageBallonSSCAppRaccorde.Name = lEnum_Generateur.Current.Name;
					lAssemblageBallonSSCAppRaccorde.IdGeneration = aGestionRegulationGeneration.Index;
                    lAssemblageBallonSSCAppRaccorde.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon.nb_assembl;
                    lAssemblageBallonSSCAppRaccorde.nb_assembl = (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon.nb_assembl;
                    m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection.Add(lAssemblageBallonSSCAppRaccorde);

					#endregion Gestion des data de sortie

					#region Creation du moteur de l'objet 

					// Built like the other assemblies and added to the generator collection before
					// its backup is read.
					COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde lAssemblageSSCAppRaccorde = new COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde(lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde, lAssemblageBallonSSCAppRaccorde, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					lAssemblageSSCAppRaccorde.Data = lEnum_Generateur.Current;
					m_Generateur_Collection.Add(lAssemblageSSCAppRaccorde);
					#endregion Creation du moteur de l'objet 

					//recuperation du generateur dappoint dediée ECS
                    lMoteurAppoint = lAssemblageSSCAppRaccorde.Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                    // The backup from slot 1 is registered with no mode check at all. It always
                    // enters the generator collection and the hot-water list, and never the
                    // heating list.
                    m_Generateur_Collection.Add(lMoteurAppoint);
                    m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);
                    // The backup's count is the assembly's nb_assembl. The base in slot 0 is not
                    // handled for this kind.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurAppoint, (lEnum_Generateur.Current as COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon.nb_assembl);

                    #endregion SSC appoint CH sur ballon raccordé
                    // This add sits after the region end but still inside the branch, so this kind
                    // is listed among storage assemblies.
                    m_Assemblage_Ballon_Collection.Add(lAssemblageSSCAppRaccorde);
                }
                else if (lEnum_Generateur.Current is IData_Production_Stockage_Extension)
				{
                    // The extension manager builds the engine object from the extension data. Its
                    // generator list is then rebuilt here.
                    var lMoteurProductionStockage = ExtensionsManager.AjouteProductionStockageAuMoteur(lEnum_Generateur.Current as IData_Production_Stockage_Extension);
                    // Any list the extension manager put in place is replaced, so the entries
                    // added below are the only ones, in input order. Slot 0 becomes the base and
                    // slot 1, when present, the backup.
                    lMoteurProductionStockage.Generateur_Ballon = new List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon>();
                    // The record is cast to the extension's NORBEMEX_Data_Assemblage_Ballon type
                    // to reach its exchanger-generator assemblies. Each one yields one output
                    // record and one engine entry.
                    foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lDataAssemblageGenerateurEchangeurBallon in (lEnum_Generateur.Current as RT2012.Extensions.Production_Stockage.NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection)
                    {
                        // The output record takes Name and Index from the inner IGenerateur_ECS,
                        // not from the outer extension record.
                        COMETH_Data_Sortie_Generateur lDataSortieGenerateur = new COMETH_Data_Sortie_Generateur();
                        lDataSortieGenerateur.Name = lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS.Name;
                        lDataSortieGenerateur.Index = lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS.Index;
                        // This flag is false for every entry built in this loop.
                        var lBoucleSolaireExtension = false;
                        // The factory receives the manager's Pos_Gen and Idraccord_Gnr and a true
                        // flag along with the flag above.
                        var lMoteurAssemblageGenerateurEchangeurBallon = new COMETH_Fabrique_Generateur_ECS().Create_Generateur_Production_Stockage_ECS(lDataAssemblageGenerateurEchangeurBallon, lDataSortieGenerateur, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr, true, lBoucleSolaireExtension);
                        lMoteurProductionStockage.Generateur_Ballon.Add(lMoteurAssemblageGenerateurEchangeurBallon);
                        // Unlike the assembly branches, this output record is completed and added
                        // only after the engine entry is built.
                        lDataSortieGenerateur.IdGeneration = aGestionRegulationGeneration.Index;
                        m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Add(lDataSortieGenerateur);
                        // Solar loops get a second output record. The Count - 1 index below always
                        // points at the entry added earlier in this same iteration.
                        if (lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS is NORBEMEX_Data_Boucle_Solaire)
                        {
                            COMETH_Data_Sortie_Boucle_Solaire lDataSortieBoucleSolaire = new COMETH_Data_Sortie_Boucle_Solaire();
                            lDataSortieBoucleSolaire.Name = lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS.Name;
                            lDataSortieBoucleSolaire.Index = lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS.Index;
                            // A COMETH solar loop engine receives the output record directly. Any
                            // other solar loop kind is linked from the output record instead, and
                            // the record is flagged as associated with an extension loop.
                            if (lDataAssemblageGenerateurEchangeurBallon.IGenerateur_ECS is COMETH_Data_Boucle_Solaire)
                                (lMoteurProductionStockage.Generateur_Ballon[lMoteurProductionStockage.Generateur_Ballon.Count - 1].Generateur_Pour_Stockage as COMETH_Boucle_Solaire).Data_Sortie_Boucle_Solaire = lDataSortieBoucleSolaire;
                            else
                            {
                                lDataSortieBoucleSolaire.Boucle_Solaire_Extension_Associe = lMoteurProductionStockage.Generateur_Ballon[lMoteurProductionStockage.Generateur_Ballon.Count-1].Generateur_Pour_Stockage as IMoteur_Boucle_Solaire;
                                lDataSortieBoucleSolaire.IsAssociatedToBoucleSolaireExtension = true;
                            }


                        }
                    }

					// The extension engine is registered as a generator only after all of its
					// inner entries are built.
					m_Generateur_Collection.Add(lMoteurProductionStockage);

                    #region CreateGenerateur_App_ECS_Ajout_Boucle_Solaire
                    //recuperation du generateur de base
                    lMoteurGenerateur = lMoteurProductionStockage.Generateur_Ballon[0].Generateur_Pour_Stockage;
                    // Extensions store a fixed count of 1 for the base instead of an assembly
                    // count.
                    m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurGenerateur, 1);

                    // Sorting here depends on the extension's mode and differs from the
                    // assemblies. ECS gives the hot-water list and Chauffage_et_ECS gives both. Any other
                    // mode, CHAUFFAGE included, gives neither list, although the generator is
                    // still added to the generator collection.
                    if (lMoteurGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    {
                        m_Generateur_Collection.Add(lMoteurGenerateur);

                        if (lMoteurProductionStockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                        else if (lMoteurProductionStockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                        {
                            m_Generateurs_Base_Appoint_ECS.Add(lMoteurGenerateur);
                            m_Generateurs_Base_Appoint_CH.Add(lMoteurGenerateur);
                        }
                    }
                    // Only the first two entries are treated as base and backup. A list with one
                    // entry skips the backup, and entries after the second get no count or list
                    // entry here.
                    if (lMoteurProductionStockage.Generateur_Ballon.Count > 1)
                    {
                        lMoteurAppoint = lMoteurProductionStockage.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        // The backup also gets a fixed count of 1.
                        m_Nb_Assemblage_Generateurs_Base_Appoint.Add(lMoteurAppoint, 1);

                        // This uses the same extension rule as the base: ECS mode gives the
                        // hot-water list, Chauffage_et_ECS gives both, and any other mode gives
                        // neither.
                        if (lMoteurAppoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                        {
                            m_Generateur_Collection.Add(lMoteurAppoint);
                            if (lMoteurProductionStockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                                m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);
                            else if (lMoteurProductionStockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            {
                                m_Generateurs_Base_Appoint_ECS.Add(lMoteurAppoint);
                                m_Generateurs_Base_Appoint_CH.Add(lMoteurAppoint);
                            }
                        }
                    }

                    #endregion CreateGenerateur_App_ECS_Ajout_Boucle_Solaire

                    // The extension is listed among the storage assemblies, like most of the
                    // assembly kinds.
                    m_Assemblage_Ballon_Collection.Add(lMoteurProductionStockage);
					

				}
				else if (lEnum_Generateur.Current != null)
				{
					#region Generateur service

					// For a plain generator, the output record is filled from the record and added
					// before the factory builds the engine.
					COMETH_Data_Sortie_Generateur lDataSortieGenerateur = new COMETH_Data_Sortie_Generateur();
					lDataSortieGenerateur.Index = lEnum_Generateur.Current.Index;
					lDataSortieGenerateur.IdGeneration = aGestionRegulationGeneration.Index;
					lDataSortieGenerateur.Name = lEnum_Generateur.Current.Name;
					m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection.Add(lDataSortieGenerateur);

					// The service factory chooses the engine type from the input record. It gets
					// the output record and the manager's Pos_Gen and Idraccord_Gnr.
					lMoteurGenerateur = new COMETH_Fabrique_Generateur_Service().Create_Generateur(lEnum_Generateur.Current, lDataSortieGenerateur, aGestionRegulationGeneration.Pos_Gen, aGestionRegulationGeneration.Idraccord_Gnr);
					// As with the assemblies, Data is set to the input record after creation.
					lMoteurGenerateur.Data = lEnum_Generateur.Current;
					// Service generators go only into the generator collection. They get no count
					// and no heating or hot-water list entry.
					m_Generateur_Collection.Add(lMoteurGenerateur);
					#endregion Generateur service
				}
			}
		}
		#endregion private void TranfertGenerateurs(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur)
    }
}
