/*
 * Turns generator description objects into engine generator instances. It tests the runtime type
 * of each description and calls a matching private builder, which constructs the engine class from
 * the description, its output object, a position and a connection identifier. Create_Generateur is
 * the public entry point, and several families (combustion, reversible, dual-service,
 * triple-service, single-post thermodynamic) go through a second type test inside their own
 * builder. Types backed by extensions are handed to ExtensionsManager instead. The only state is
 * m_theta_max, which the factory writes into solar loop descriptions before building them;
 * unmatched types give null, except unmatched combustion subtypes, which throw.
 */
using System;


namespace RE2020.Core.Engine
{
	/// <summary>
	/// Fabrique d'objet centralisée
	/// </summary>
	internal class COMETH_Fabrique_Generateur_Service : COMETH_Objet
	{
		/// <summary>
		/// Angle value read only on the COMETH_Data_Boucle_Solaire path: it is first written onto
		/// the description and then ends up as the m_theta of the new solar loop engine.
		/// </summary>
		public double m_theta_max
		{
			get; set;
		}

		#region constructeurs

		/// <summary>
		/// Sets the angle handed to every solar loop built by this instance, so use this
		/// constructor whenever solar loop descriptions may reach Create_Generateur.
		/// </summary>
		public COMETH_Fabrique_Generateur_Service(double theta_max)
		{
			this.m_theta_max = theta_max;
		}

		/// <summary>
		/// Leaves m_theta_max at the double default of 0.0, and any solar loop built through this
		/// instance then receives 0.0 as its angle.
		/// </summary>
		public COMETH_Fabrique_Generateur_Service()
		{
		}

		#endregion Constructeur

		#region Moteur Generateur

		/// <summary>
		/// Picks and builds the engine object for one generator description. The tests run top to
		/// bottom and the first match returns, so a description that satisfies several tests is
		/// built by the earliest branch; place new types with this in mind. In each built-in branch
		/// the output object is explicitly cast to the output type that builder expects. A
		/// mismatched output object therefore throws InvalidCastException, while a null output
		/// passes through the cast as null. A null description fails every is test and the method
		/// returns null.
		/// </summary>
		public IMoteur_Generateur Create_Generateur(NORBEMEX_Data_Generateur aCOMETH_Generateur, NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
		{
			if (aCOMETH_Generateur is COMETH_Data_Generateur_Electrique)
			{
				// Electric generators keep their Id_Parent_Production_Stockage link, which the
				// builder copies from the description onto the engine object.
				return this.Create_Generateur_Electrique((COMETH_Data_Generateur_Electrique)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur is COMETH_Data_Generateur_Generique_Matrice)
			{
				return this.Create_Generateur_Matrice((COMETH_Data_Generateur_Generique_Matrice)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			// The heat network branch is the only one that does not forward a_Pos_Gen, because the
			// network builder takes just the description, the output and the connection id.
			if (aCOMETH_Generateur is COMETH_Data_Generateur_Reseau_Chaleur)
            {
                return this.Create_Reseau_Chaleur((COMETH_Data_Generateur_Reseau_Chaleur)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, aId_raccord_gnr);
            }
            // Both storage tank assembly branches cast the output to
            // COMETH_Data_Sortie_Assemblage_Ballon_Autre rather than
            // COMETH_Data_Sortie_Generateur, so their callers must supply that output type.
            if (aCOMETH_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
            {
                return this.Create_Assemblage_Ballon_BaseSeule((COMETH_Data_Assemblage_Ballon_BaseSeule)aCOMETH_Generateur, (COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
            {
                return this.Create_Assemblage_Ballon_Base_et_Appoint((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)aCOMETH_Generateur, (COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // All combustion subtypes share this branch and are split again in
            // Create_Generateur_Combustion, which throws NotSupportedException for a subtype it
            // does not list instead of returning null.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Combustion)
            {
                return this.Create_Generateur_Combustion((COMETH_Data_Generateur_Combustion)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Pile_Combustible)
            {
                return this.Create_Generateur_Pile_Combustible((COMETH_Data_Generateur_Pile_Combustible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Micro cogeneration goes through a builder typed to return IMoteur_Generateur
            // directly, while the other builders return COMETH_Generateur, which is passed back
            // through this method's IMoteur_Generateur return type.
            if (aCOMETH_Generateur is COMETH_Data_MicroCogenerationChp)
            {
                return this.Create_Generateur_MicroCogenerationChp((COMETH_Data_MicroCogenerationChp)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Single-post thermodynamic descriptions are split again by
            // Create_Generateur_Thermodynamique into heating, cooling and domestic hot water
            // engines, and that method can return null for an unlisted subtype.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_MonoPoste)
            {
                return this.Create_Generateur_Thermodynamique((COMETH_Data_Generateur_Thermodynamique_MonoPoste)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Electric reversible units are cast to their own type, while the three gas reversible
            // branches below cast to the common COMETH_Data_Generateur_Thermodynamique_Reversible
            // base. All four reach the same builder, which tests the concrete type again to choose
            // the engine class.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)
            {
                return this.Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                return this.Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
            {
                return this.Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
            {
                return this.Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // The two dual-service branches reach one builder that repeats the type test, so a
            // subtype added here must also be added there or it comes back as null.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)
            {
                return this.Create_Generateur_Thermodynamique_DoubleService((COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
            {
                return this.Create_Generateur_Thermodynamique_DoubleService((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Only the electric triple-service type is routed here, and the builder it calls
            // recognises only that type.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)
            {
                return this.Create_Generateur_Thermodynamique_TripleService((COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Before building, the factory's m_theta_max is written into the caller's description
            // object, which keeps that value after this call; the builder then copies it from the
            // description into the engine's m_theta.
            if (aCOMETH_Generateur is COMETH_Data_Boucle_Solaire)
            {
                ((COMETH_Data_Boucle_Solaire)aCOMETH_Generateur).m_theta_max = this.m_theta_max;
                return this.Create_Generateur_Boucle_solaire((COMETH_Data_Boucle_Solaire)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Poele_Insert)
            {
                return this.Create_Generateur_Poele_Insert((COMETH_Data_Generateur_Poele_Insert)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            // Extension-backed descriptions are handed to ExtensionsManager with the output object
            // as received, without the casts used by the built-in branches above.
            if (aCOMETH_Generateur is IData_Generateur_Instantane_Extension)
            {
                return ExtensionsManager.AjouteGenerateurInstantaneAuMoteur(aCOMETH_Generateur as IData_Generateur_Instantane_Extension, aData_Sortie_Generateur);
            }
            // Solar loops provided by an extension come through this branch. They get the same
            // source registration as other base sources, and the resulting instance is then linked
            // to its description through AjoutMasquesBoucleSolaire.
            if (aCOMETH_Generateur is IData_Source_Ballon_Base_Extension)
            {
                if (aCOMETH_Generateur is IData_Boucle_Solaire)
                {
                    // The as conversion on the next line gives null when the created instance does
                    // not implement IMoteur_Boucle_Solaire, and that null is passed on unchanged.
                    var anInstance = ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);
                    // cas de la boucle solaire. Si les deux extensions sont compilées, il reste à les associer l'une à l'autre
                    ExtensionsManager.AjoutMasquesBoucleSolaire(anInstance as IMoteur_Boucle_Solaire, aCOMETH_Generateur as IData_Boucle_Solaire);
                    return anInstance;
                }
                // Base-tank sources that are not solar loops are registered without the extra
                // linking step.
                return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);

            }
            // Supplementary sources use the same-named ExtensionsManager call, with the
            // description typed as IData_Source_Ballon_Appoint_Extension.
            if (aCOMETH_Generateur is IData_Source_Ballon_Appoint_Extension)
            {
                return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Appoint_Extension, aData_Sortie_Generateur);
            }
            // Reached for a null description or for any type not listed above, so callers must
            // handle a null engine.
            return null;
        }

        /// <summary>
        /// Wraps the micro cogeneration engine constructor and forwards all four arguments
        /// unchanged.
        /// </summary>
        private IMoteur_Generateur Create_Generateur_MicroCogenerationChp(COMETH_Data_MicroCogenerationChp aCOMETH_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_MicroCogenerationChp(aCOMETH_Generateur, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        /// <summary>
        /// Splits combustion descriptions into boilers (fuel oil, gas, wood), gas heaters, water
        /// heaters, accumulators, warm-air units and radiant tubes or panels. Unlike the other
        /// secondary dispatchers, an unlisted subtype raises NotSupportedException whose message
        /// includes the runtime type name. A null passed directly would fail every test and then
        /// throw NullReferenceException at GetType, although Create_Generateur never sends null
        /// here.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Combustion(COMETH_Data_Generateur_Combustion aCOMETH_Generateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
		{
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereFioul)
			{
				return this.Create_Chaudiere_Fioul((COMETH_Data_Generateur_ChaudiereFioul)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereGaz)
			{
				return this.Create_Chaudiere_Gaz((COMETH_Data_Generateur_ChaudiereGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereBois)
			{
				return this.Create_Chaudiere_Bois((COMETH_Data_Generateur_ChaudiereBois)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_RadiateurGaz)
			{
				return this.Create_Radiateur_Gaz((COMETH_Data_Generateur_RadiateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChauffeEauGaz)
			{
				return this.Create_ChauffeEauGaz((COMETH_Data_Generateur_ChauffeEauGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AccumulateurGaz)
			{
				return this.Create_AccumulateurGaz((COMETH_Data_Generateur_AccumulateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AirChaud)
			{
				return this.Create_GenerateurAirChaud((COMETH_Data_Generateur_AirChaud)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_TubeRadiantGaz)
			{
				return this.Create_TubeRadiantGaz((COMETH_Data_Generateur_TubeRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_PanneauRadiantGaz)
			{
				return this.Create_PanneauRadiantGaz((COMETH_Data_Generateur_PanneauRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			throw new NotSupportedException("Lese générateurs du type " + aCOMETH_Generateur_Combustion.GetType().ToString() + " ne sont pas supportés.");
		}
        /// <summary>
        /// Secondary dispatch for reversible heat pumps, reached from four branches of
        /// Create_Generateur with the description typed as the common reversible base.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Thermodynamique_Reversible(COMETH_Data_Generateur_Thermodynamique_Reversible aCOMETH_Generateur_Thermodynamique_Reversible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)
            {
				// The Id_type decides between two engines for electric reversible units.
				// Thermofrigopompe or Generateur_DRV gives the ambiance engine, and any other
				// Id_type gives the plain electric reversible engine; for example, a
				// Generateur_DRV description yields
				// COMETH_Generateur_Thermodynamique_Elec_Ambiance.
				if (aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == E_Generateur.Thermofrigopompe || aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == E_Generateur.Generateur_DRV)
				{
					return new COMETH_Generateur_Thermodynamique_Elec_Ambiance((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
				}
				else
				{
					return new COMETH_Generateur_Thermodynamique_Elec_Reversible((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
				}
            }
			if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
			{
				return new COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Reversible((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			// Null when the description matches none of the four tested types, and
			// Create_Generateur returns that null to its caller.
			return null;
		}
        /// <summary>
        /// Secondary dispatch for dual-service units. It builds the electric or absorption-gas
        /// engine and returns null for anything else.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Thermodynamique_DoubleService(COMETH_Data_Generateur_Thermodynamique_DoubleService aCOMETH_Generateur_Thermodynamique_DoubleService, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Thermodynamique_DoubleService is COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)
			{
				return new COMETH_Generateur_Thermodynamique_Elec_DoubleService((COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)aCOMETH_Generateur_Thermodynamique_DoubleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique_DoubleService is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
			{
				return new COMETH_Generateur_Thermodynamique_AbsoGaz_DoubleService((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aCOMETH_Generateur_Thermodynamique_DoubleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
            return null;
		}
        /// <summary>
        /// Secondary dispatch for triple-service units. Only the electric variant is recognised,
        /// and other subtypes give null.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Thermodynamique_TripleService(COMETH_Data_Generateur_Thermodynamique_TripleService aCOMETH_Generateur_Thermodynamique_TripleService, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Thermodynamique_TripleService is COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)
			{
				return new COMETH_Generateur_Thermodynamique_Elec_TripleService((COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)aCOMETH_Generateur_Thermodynamique_TripleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
            return null;
		}

        /// <summary>
        /// This and the combustion builders that follow each wrap a single constructor call and
        /// forward the description, output, position and connection id unchanged.
        /// </summary>
        private COMETH_Generateur Create_PanneauRadiantGaz(COMETH_Data_Generateur_PanneauRadiantGaz norbeMex_Generateur_PanneauRadiantGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
		{
            return new COMETH_Generateur_PanneauRadiantGaz(norbeMex_Generateur_PanneauRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
		}
        private COMETH_Generateur Create_TubeRadiantGaz(COMETH_Data_Generateur_TubeRadiantGaz norbeMex_Generateur_TubeRadiantGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_TubeRadiantGaz(norbeMex_Generateur_TubeRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }
        private COMETH_Generateur Create_GenerateurAirChaud(COMETH_Data_Generateur_AirChaud norbeMex_Generateur_AirChaud, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_AirChaud(norbeMex_Generateur_AirChaud, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }
        private COMETH_Generateur Create_AccumulateurGaz(COMETH_Data_Generateur_AccumulateurGaz Generateur_AccumulateurGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_AccumulateurGaz(Generateur_AccumulateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }
        private COMETH_Generateur Create_ChauffeEauGaz(COMETH_Data_Generateur_ChauffeEauGaz norbeMex_Generateur_ChauffeEauGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_ChauffeEauGaz(norbeMex_Generateur_ChauffeEauGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }
        private COMETH_Generateur Create_Radiateur_Gaz(COMETH_Data_Generateur_RadiateurGaz norbeMex_Generateur_RadiateurGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
		{
			return new COMETH_Generateur_RadiateurGaz(norbeMex_Generateur_RadiateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
		}
		private COMETH_Generateur Create_Chaudiere_Gaz(COMETH_Data_Generateur_ChaudiereGaz aCOMETH_Generateur_ChaudiereGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
		{
			return new COMETH_Generateur_ChaudiereGaz(aCOMETH_Generateur_ChaudiereGaz, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
		}
		private COMETH_Generateur Create_Chaudiere_Fioul(COMETH_Data_Generateur_ChaudiereFioul aCOMETH_Generateur_ChaudiereFioul, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
		{
			return new COMETH_Generateur_ChaudiereFioul(aCOMETH_Generateur_ChaudiereFioul, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
		}
		private COMETH_Generateur Create_Chaudiere_Bois(COMETH_Data_Generateur_ChaudiereBois aCOMETH_Generateur_ChaudiereBois, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
		{
			return new COMETH_Generateur_ChaudiereBois(aCOMETH_Generateur_ChaudiereBois, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
		}

        /// <summary>
        /// Builds the stove or insert engine from the description, the output and the connection
        /// id.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Poele_Insert(COMETH_Data_Generateur_Poele_Insert aCOMETH_Generateur_Poele_Insert, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Poele_Insert(aCOMETH_Generateur_Poele_Insert, aData_Sortie_Generateur, aId_raccord_gnr);
        }

		/// <summary>
		/// Chooses the engine by operating mode. Id_Fou_Gen equal to Refroidissement builds the
		/// cold network engine, and any other value builds the hot network engine.
		/// </summary>
		private COMETH_Generateur Create_Reseau_Chaleur(COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Generateur_Reseau_Chaleur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aId_raccord_gnr)
		{
			if (aCOMETH_Generateur_Reseau_Chaleur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
			{
				return new COMETH_Reseau_Froid(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
			}
			return new COMETH_Reseau_Chaud(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
		}

		private COMETH_Generateur Create_Generateur_Electrique(COMETH_Data_Generateur_Electrique aCOMETH_Generateur_Electrique, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The object initializer runs after the constructor, so the parent production and
            // storage id copied from the description is assigned last.
            return new COMETH_Generateur_Electrique(aCOMETH_Generateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr) { 
                Id_Parent_Production_Stockage = aCOMETH_Generateur_Electrique.Id_Parent_Production_Stockage };
        }

		private COMETH_Generateur Create_Generateur_Matrice(COMETH_Data_Generateur_Generique_Matrice aCOMETH_Generateur_Matrice, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
		{
			// Like the electric builder, the matrix builder copies Id_Parent_Production_Stockage
			// from the description after construction.
			return new COMETH_Generateur_Matrice(aCOMETH_Generateur_Matrice, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr) { 
                Id_Parent_Production_Stockage = aCOMETH_Generateur_Matrice.Id_Parent_Production_Stockage };
        }

        private COMETH_Generateur Create_Assemblage_Ballon_BaseSeule(COMETH_Data_Assemblage_Ballon_BaseSeule aCOMETH_Assemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Data is assigned from the description after the constructor has run, so it holds the
            // same description object that was passed to the constructor.
            return new COMETH_Assemblage_Ballon_BaseSeule(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr) { Data = aCOMETH_Assemblage_Ballon };
        }

        private COMETH_Generateur Create_Assemblage_Ballon_Base_et_Appoint(COMETH_Data_Assemblage_Ballon_Base_et_Appoint aCOMETH_Assemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Assemblage_Ballon_Base_et_Appoint(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr);
        }

        /// <summary>
        /// Secondary dispatch for single-post thermodynamic descriptions, covering electric,
        /// absorption-gas, gas-engine and gas-engine-with-hot-water variants. It returns null when
        /// none matches.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Thermodynamique(COMETH_Data_Generateur_Thermodynamique_MonoPoste aCOMETH_Generateur_Thermodynamique, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)
            {
                // The electric heating variant is the only one in this dispatch that copies
                // Id_Parent_Production_Stockage onto the engine.
                return new COMETH_Generateur_Thermodynamique_Elec_Chauffage((COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr) { 
                    Id_Parent_Production_Stockage = aCOMETH_Generateur_Thermodynamique.Id_Parent_Production_Stockage };
            }
            if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)
            {
                return new COMETH_Generateur_Thermodynamique_Elec_Refroidissement((COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_ECS)
			{
				return new COMETH_Generateur_Thermodynamique_Elec_ECS((COMETH_Data_Generateur_Thermodynamique_Elec_ECS)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)
			{
				return new COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)
			{
				return new COMETH_Generateur_Thermodynamique_AbsoGaz_Froid((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)
			{
				return new COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Chauffage((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
			if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)
			{
				return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
			}
            // The generic gas-engine-with-hot-water single-post type is tested after its heating
            // and cooling variants, so a description matching one of those is built as that
            // variant. Only the remaining descriptions get the indirect hot water production
            // engine.
            if( aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste)
            {
                return new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS((COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            return null;
        }
        private COMETH_Generateur Create_Generateur_Boucle_solaire(COMETH_Data_Boucle_Solaire NORBEMEX_BoucleSolaire, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The engine's m_theta is taken from the description's m_theta_max, which
            // Create_Generateur has just set from the factory's own value.
            return new COMETH_Boucle_Solaire(NORBEMEX_BoucleSolaire, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr) { 
                m_theta = NORBEMEX_BoucleSolaire.m_theta_max
            };
        }
        /// <summary>
        /// Wraps the fuel cell engine constructor and forwards all four arguments unchanged.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Pile_Combustible(COMETH_Data_Generateur_Pile_Combustible aCOMETH_Generateur_Pile_Combustible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_Pile_Combustible(aCOMETH_Generateur_Pile_Combustible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }
        #endregion Moteur generateur
    }
}
