/*
 * Builds the simulation engine object that matches a generator's input data, choosing the concrete
 * engine class from the data object's runtime type. Create_Generateur is the only public entry
 * point. It tests the data against a fixed chain of types, casts the data and the output-record
 * object to what the chosen constructor expects, and hands off either to a private helper or, for
 * plug-in generators, to ExtensionsManager. The combustion, single-service, reversible,
 * double-service and triple-service helpers repeat the same first-match type tests one level down
 * to reach a leaf constructor. The only state is m_theta_max: it is copied into built-in
 * solar-loop data and from there into the solar-loop engine, so it has to be set before such a
 * loop is created. Data that matches no test ends in null, except among combustion generators,
 * where an exception is thrown instead.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Sto.Data_Eau_Chaude;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Gen.Generateur.Multi_Emetteur;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.DoubleService;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Ecs;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Reversible;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.TripleService;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Production_Indirecte_ECS;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Refroidissement;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Reversible;
using COMETH.Moteur.Sto.Eau_Chaude;
using RE2020.Extensions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;

namespace COMETH.Moteur.Gen.Generation
{
    /// <summary>
    /// Apart from m_theta_max, the factory keeps nothing between calls. One instance can therefore
    /// serve every generator of a calculation. Each call constructs a fresh engine and nothing is
    /// cached, so two calls with the same data object give two distinct engines.
    /// </summary>
    class COMETH_Fabrique_Generateur_Service : COMETH_Objet
    {
        /// <summary>
        /// This temperature is handed to every built-in solar loop created through this instance:
        /// it goes onto the solar-loop data object, then onto the engine's m_theta. The setter is
        /// public, so the value can change between calls. A new value affects only the solar loops
        /// created afterwards; it is never pushed back into engines already built.
        /// </summary>
        public double m_theta_max { get; set; }

        /// <summary>
        /// Use this constructor when the project has built-in solar loops, so that they receive a
        /// real maximum instead of the default.
        /// </summary>
        public COMETH_Fabrique_Generateur_Service(double theta_max)
        {
            // No range check is applied; the value is stored exactly as passed and reaches the
            // solar-loop engine unchanged.
            m_theta_max = theta_max;
        }

        /// <summary>
        /// m_theta_max stays at 0.0, the default for a double, so a built-in solar loop created
        /// through this instance gets m_theta = 0 unless the property is assigned first. No other
        /// generator kind reads the value.
        /// </summary>
        public COMETH_Fabrique_Generateur_Service()
        {
        }

        
        /// <summary>
        /// The first is-test that matches decides the branch. A data class deriving from a type
        /// tested earlier is therefore routed by the earlier test, and a new generator kind must
        /// sit above any class it inherits from. Built-in branches cast the output object
        /// explicitly: to COMETH_Data_Sortie_Generateur, or to
        /// COMETH_Data_Sortie_Assemblage_Ballon_Autre for the two tank assemblies. A mismatched
        /// output object throws InvalidCastException; a null one passes the cast as null. Null data
        /// fails every is-test and returns null.
        /// </summary>
        public IMoteur_Generateur Create_Generateur(NORBEMEX_Data_Generateur aCOMETH_Generateur, Data.Sortie.Gen.Data_Generateur.NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The AbsoGaz reversible type and both gas-engine reversible types are cast to the
            // shared COMETH_Data_Generateur_Thermodynamique_Reversible base.
            // Create_Generateur_Thermodynamique_Reversible then sorts them again by their concrete
            // type. The heat-network branch is the only built-in one here that does not pass
            // a_Pos_Gen on.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Electrique)
                return Create_Generateur_Electrique((COMETH_Data_Generateur_Electrique)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else
                if (aCOMETH_Generateur is COMETH_Data_Generateur_Generique_Matrice)
                    return Create_Generateur_Matrice((COMETH_Data_Generateur_Generique_Matrice)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                else
                    if (aCOMETH_Generateur is COMETH_Data_Generateur_Reseau_Chaleur)
                        return Create_Reseau_Chaleur((COMETH_Data_Generateur_Reseau_Chaleur)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, aId_raccord_gnr);
                    else
                        if (aCOMETH_Generateur is Data.Entree.Sto.Data_Eau_Chaude.COMETH_Data_Assemblage_Ballon_BaseSeule)
                            return Create_Assemblage_Ballon_BaseSeule((Data.Entree.Sto.Data_Eau_Chaude.COMETH_Data_Assemblage_Ballon_BaseSeule)aCOMETH_Generateur, (Data.Sortie.Sto.Data_Assemblage_Ballon_Autre.COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                        else
                            if (aCOMETH_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                                return Create_Assemblage_Ballon_Base_et_Appoint((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)aCOMETH_Generateur, (Data.Sortie.Sto.Data_Assemblage_Ballon_Autre.COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                            else
                                if (aCOMETH_Generateur is COMETH_Data_Generateur_Combustion)
                                    return Create_Generateur_Combustion((COMETH_Data_Generateur_Combustion)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                else
                                    if (aCOMETH_Generateur is COMETH_Data_Generateur_Pile_Combustible)
                                        return Create_Generateur_Pile_Combustible((COMETH_Data_Generateur_Pile_Combustible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                    else
                                        if (aCOMETH_Generateur is COMETH_Data_MicroCogenerationChp)
                                            return Create_Generateur_MicroCogenerationChp((COMETH_Data_MicroCogenerationChp)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                        else
                                            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_MonoPoste)
                                                return Create_Generateur_Thermodynamique((COMETH_Data_Generateur_Thermodynamique_MonoPoste)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                            else
                                                if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)
                                                    return Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                else
                                                    if (aCOMETH_Generateur is Data.Entree.Data_Generation.Generateurs.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                                                        return Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                    else
                                                        if (aCOMETH_Generateur is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                                                            return Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                        else
                                                            if (aCOMETH_Generateur is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                                                                return Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                            else
                                                                if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)
                                                                    return Create_Generateur_Thermodynamique_DoubleService((COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                                else
                                                                    if (aCOMETH_Generateur is Data.Entree.Gen.Data_Generateur.Thermodynamique.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
                                                                        return Create_Generateur_Thermodynamique_DoubleService((Data.Entree.Gen.Data_Generateur.Thermodynamique.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                                    else
                                                                        if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)
                                                                            return Create_Generateur_Thermodynamique_TripleService((COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                                        else
                                                                            if (aCOMETH_Generateur is Data.Entree.Gen.Data_Generateur.COMETH_Data_Boucle_Solaire)
                                                                            {
                                                                                ((COMETH_Data_Boucle_Solaire)aCOMETH_Generateur).m_theta_max = m_theta_max;

                                                                                // The assignment just above overwrites the caller's
                                                                                // data object, so any m_theta_max the input carried
                                                                                // is lost and the change stays visible after this
                                                                                // method returns. Worked example: a factory built
                                                                                // with 90 sets data.m_theta_max to 90, and
                                                                                // Create_Generateur_Boucle_solaire then gives the
                                                                                // engine m_theta = 90.
                                                                                return Create_Generateur_Boucle_solaire((COMETH_Data_Boucle_Solaire)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                                            }
                                                                            else
                                                                                if (aCOMETH_Generateur is Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur_Poele_Insert)
                                                                                    return Create_Generateur_Poele_Insert((COMETH_Data_Generateur_Poele_Insert)aCOMETH_Generateur, (COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                                                else
                                                                                    if (aCOMETH_Generateur is IData_Generateur_Instantane_Extension)
                                                                                        return ExtensionsManager.AjouteGenerateurInstantaneAuMoteur(
                                                                                            aCOMETH_Generateur as IData_Generateur_Instantane_Extension, aData_Sortie_Generateur);
                                                                                    else
                                                                                        if (aCOMETH_Generateur is IData_Source_Ballon_Base_Extension)
                                                                                        {
                                                                                            // A plug-in base-tank source that also implements
                                                                                            // IData_Boucle_Solaire gets an extra masking step.
                                                                                            // Every other base-tank source goes to the plain
                                                                                            // call below. This factory's m_theta_max is not
                                                                                            // applied on either path; only the built-in
                                                                                            // COMETH_Data_Boucle_Solaire branch copies it.
                                                                                            if (aCOMETH_Generateur is IData_Boucle_Solaire)
                                                                                            {
                                                                                                // The engine is built exactly as for a plain
                                                                                                // base-tank source; the solar-specific part is added
                                                                                                // afterwards on the returned object.
                                                                                                var aMoteurBoucleSolaire = ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);
                                                                                                // Both arguments use as-casts. The data cast cannot
                                                                                                // yield null, because the enclosing is-test already
                                                                                                // passed. If the engine returned above does not
                                                                                                // implement IMoteur_Boucle_Solaire,
                                                                                                // AjoutMasquesBoucleSolaire receives null for it.
                                                                                                ExtensionsManager.AjoutMasquesBoucleSolaire(aMoteurBoucleSolaire as IMoteur_Boucle_Solaire, aCOMETH_Generateur as IData_Boucle_Solaire);
                                                                                                // The same engine instance that received the masks
                                                                                                // is returned, so the masking must happen before
                                                                                                // this line hands it to the caller.
                                                                                                return aMoteurBoucleSolaire;
                                                                                            }
                                                                                            // Non-solar plug-in base-tank sources skip the mask
                                                                                            // step. The output object is passed uncast, as in
                                                                                            // every extension branch, so these paths raise no
                                                                                            // InvalidCastException inside this method.
                                                                                            return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);
                                                                                        }
                                                                                        else
                                                                                        
                                                                                        if (aCOMETH_Generateur is IData_Source_Ballon_Appoint_Extension)
                                                                                        {
                                                                                            // This test comes after the base-tank interface. A
                                                                                            // plug-in data type implementing both
                                                                                            // IData_Source_Ballon_Base_Extension and
                                                                                            // IData_Source_Ballon_Appoint_Extension is therefore
                                                                                            // handled by the base branch above and never reaches
                                                                                            // this one.
                                                                                            return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Appoint_Extension, aData_Sortie_Generateur);
                                                                                        }
                                                                                        else return null;
        }

        /// <summary>
        /// This is a thin wrapper. Unlike the other helpers, it is declared to return the
        /// IMoteur_Generateur interface rather than COMETH_Generateur.
        /// </summary>
        IMoteur_Generateur Create_Generateur_MicroCogenerationChp(COMETH_Data_MicroCogenerationChp aCOMETH_Generateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // All four arguments go to the constructor unchanged; nothing is set on the engine
            // afterwards.
            COMETH_MicroCogenerationChp lCOMETH_Generateur_MicroCogenerationChp = new COMETH_MicroCogenerationChp(aCOMETH_Generateur, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur_MicroCogenerationChp;
        }

        /// <summary>
        /// This dispatch covers nine concrete combustion subtypes, with the same first-match rule
        /// as Create_Generateur. An unknown subtype is not turned into null: NotSupportedException
        /// is thrown, with the runtime type name in its message. So combustion data never makes
        /// Create_Generateur return null.
        /// </summary>
        COMETH_Generateur Create_Generateur_Combustion(COMETH_Data_Generateur_Combustion aCOMETH_Generateur_Combustion, Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Boilers are tested first, then room heaters, water heaters, accumulators, warm-air
            // units and radiant appliances. If any of these data classes inherits from another in
            // the list, moving a test changes which engine is built.
            if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereFioul)
                return Create_Chaudiere_Fioul((COMETH_Data_Generateur_ChaudiereFioul)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else
                if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereGaz)
                    return Create_Chaudiere_Gaz((COMETH_Data_Generateur_ChaudiereGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                else
                    if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereBois)
                        return Create_Chaudiere_Bois((COMETH_Data_Generateur_ChaudiereBois)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                    else
                        if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_RadiateurGaz)
                            return Create_Radiateur_Gaz((COMETH_Data_Generateur_RadiateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                        else
                            if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChauffeEauGaz)
                                return Create_ChauffeEauGaz((COMETH_Data_Generateur_ChauffeEauGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                            else                            
                                if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AccumulateurGaz)
                                    return Create_AccumulateurGaz((COMETH_Data_Generateur_AccumulateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                else
                                    if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AirChaud)
                                        return Create_GenerateurAirChaud((COMETH_Data_Generateur_AirChaud)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                    else
                                        if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_TubeRadiantGaz)
                                            return Create_TubeRadiantGaz((COMETH_Data_Generateur_TubeRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                        else
                                            if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_PanneauRadiantGaz)
                                                {
                                                    // This is the last combustion subtype handled. Any
                                                    // other subclass of
                                                    // COMETH_Data_Generateur_Combustion reaches the
                                                    // throw below.
                                                    return Create_PanneauRadiantGaz((COMETH_Data_Generateur_PanneauRadiantGaz)
                                                         aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                }
                                            else
                                                throw new System.NotSupportedException("Lese générateurs du type " + aCOMETH_Generateur_Combustion.GetType()
                                                        .ToString() + " ne sont pas supportés.");
        }

        /// <summary>
        /// This method is reached from four branches of Create_Generateur, all passing the data as
        /// the shared reversible base type. The is-tests below recover the concrete class. A
        /// reversible subtype not listed here returns null.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique_Reversible(COMETH_Data_Generateur_Thermodynamique_Reversible aCOMETH_Generateur_Thermodynamique_Reversible, Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The electric reversible data maps to two engine classes, separated by the type code
            // tested next.
            if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)                           
            {                                
                // Id_type is compared after an int cast against exactly two codes, 508 and 509.
                // Either code builds the ambiance model; every other electric reversible code
                // falls through to the general electric reversible model.
                if ((int)aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == 508 || (int)aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == 509)
                    return new Generateur.Thermodynamique.Modeles_RT.Reversible.COMETH_Generateur_Thermodynamique_Elec_Ambiance((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                else
                    return new Generateur.Thermodynamique.Modeles_RT.Reversible.COMETH_Generateur_Thermodynamique_Elec_Reversible((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
                if (aCOMETH_Generateur_Thermodynamique_Reversible is Data.Entree.Data_Generation.Generateurs.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                // This branch's data type lives under Data.Entree.Data_Generation and its engine
                // under Moteur.Generation.Machines_Thermodynamiques, apart from the other
                // reversible types. Create_Generateur names the same data type by the same full
                // path.
                return new Moteur.Generation.Machines_Thermodynamiques.Reversible.COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible((Data.Entree.Data_Generation.Generateurs.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
                if (aCOMETH_Generateur_Thermodynamique_Reversible is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
            {
                // This builds the gas-engine reversible unit without hot water. The data is
                // downcast from the shared base before construction.
                return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Reversible.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Reversible((Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
                    if (aCOMETH_Generateur_Thermodynamique_Reversible is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    // The hot-water gas-engine variant is tested after the plain one. Under the
                    // first-match rule, a class inheriting from the plain variant would be taken
                    // by the previous branch.
                    return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Reversible.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible((Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                }
                else
                {                
                    // This is reached only for a reversible subtype that none of the tests above
                    // cover. The null travels back out through Create_Generateur to its caller
                    // unchanged.
                    return null;
                }
        }

        /// <summary>
        /// Double-service dispatch handles only the electric and the absorption-gas units. Any
        /// other double-service data returns null rather than throwing.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique_DoubleService(COMETH_Data_Generateur_Thermodynamique_DoubleService aCOMETH_Generateur_Thermodynamique_DoubleService, Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Create_Generateur already tested this same class before calling, so for calls from
            // there this branch matches whenever the electric type was the reason for the call.
            if (aCOMETH_Generateur_Thermodynamique_DoubleService is COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)            
            {
                return new Generateur.Thermodynamique.Modeles_RT.DoubleService.COMETH_Generateur_Thermodynamique_Elec_DoubleService((COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService)aCOMETH_Generateur_Thermodynamique_DoubleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
                if (aCOMETH_Generateur_Thermodynamique_DoubleService is COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)
                {
                    // The constructor receives the data downcast to the absorption-gas
                    // double-service class. Create_Generateur names it by its full namespace, here
                    // it is named through the using directive.
                    return new Generateur.Thermodynamique.Modeles_RT.DoubleService.COMETH_Generateur_Thermodynamique_AbsoGaz_DoubleService((COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService)aCOMETH_Generateur_Thermodynamique_DoubleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                }
            else
            {                
                // This is reached only by double-service data of another class, which
                // Create_Generateur never sends here.
                return null;
            }
        }

        /// <summary>
        /// Only the electric triple-service unit is supported.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique_TripleService(COMETH_Data_Generateur_Thermodynamique_TripleService aCOMETH_Generateur_Thermodynamique_TripleService, Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // This repeats the test Create_Generateur made before calling, so for calls from there
            // this branch always matches.
            if (aCOMETH_Generateur_Thermodynamique_TripleService is COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)
            {
                return new Generateur.Thermodynamique.Modeles_RT.TripleService.COMETH_Generateur_Thermodynamique_Elec_TripleService((COMETH_Data_Generateur_Thermodynamique_Elec_TripleService)aCOMETH_Generateur_Thermodynamique_TripleService, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
            {
                // This is reachable only if another caller passes a different triple-service
                // subtype.
                return null;
            }
        }

       
        /// <summary>
        /// Each combustion creator from here down to Create_Chaudiere_Bois wraps one constructor
        /// and passes all four arguments unchanged. The caller has already downcast the data, so no
        /// type check happens in these methods.
        /// </summary>
        COMETH_Generateur Create_PanneauRadiantGaz(COMETH_Data_Generateur_PanneauRadiantGaz norbeMex_Generateur_PanneauRadiantGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_PanneauRadiantGaz lCOMETH_Generateur = new COMETH_Generateur_PanneauRadiantGaz(norbeMex_Generateur_PanneauRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_TubeRadiantGaz(COMETH_Data_Generateur_TubeRadiantGaz norbeMex_Generateur_TubeRadiantGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_TubeRadiantGaz lCOMETH_Generateur = new COMETH_Generateur_TubeRadiantGaz(norbeMex_Generateur_TubeRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_GenerateurAirChaud(COMETH_Data_Generateur_AirChaud norbeMex_Generateur_AirChaud, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_AirChaud lCOMETH_Generateur = new COMETH_Generateur_AirChaud(norbeMex_Generateur_AirChaud, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_AccumulateurGaz(COMETH_Data_Generateur_AccumulateurGaz Generateur_AccumulateurGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_AccumulateurGaz lCOMETH_Generateur = new COMETH_Generateur_AccumulateurGaz(Generateur_AccumulateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        /// <summary>
        /// This engine's data class is tested fifth in Create_Generateur_Combustion, after the
        /// three boilers and the room heater.
        /// </summary>
        COMETH_Generateur Create_ChauffeEauGaz(COMETH_Data_Generateur_ChauffeEauGaz norbeMex_Generateur_ChauffeEauGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_ChauffeEauGaz lCOMETH_Generateur = new COMETH_Generateur_ChauffeEauGaz(norbeMex_Generateur_ChauffeEauGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_Radiateur_Gaz(COMETH_Data_Generateur_RadiateurGaz norbeMex_Generateur_RadiateurGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_RadiateurGaz lCOMETH_Generateur = new COMETH_Generateur_RadiateurGaz(norbeMex_Generateur_RadiateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_Chaudiere_Gaz(COMETH_Data_Generateur_ChaudiereGaz aCOMETH_Generateur_ChaudiereGaz, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            COMETH_Generateur_ChaudiereGaz lCOMETH_Generateur = new COMETH_Generateur_ChaudiereGaz(aCOMETH_Generateur_ChaudiereGaz, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_Chaudiere_Fioul(COMETH_Data_Generateur_ChaudiereFioul aCOMETH_Generateur_ChaudiereFioul, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            COMETH_Generateur_ChaudiereFioul lCOMETH_Generateur = new COMETH_Generateur_ChaudiereFioul(aCOMETH_Generateur_ChaudiereFioul, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
            return lCOMETH_Generateur;
        }

        COMETH_Generateur Create_Chaudiere_Bois(COMETH_Data_Generateur_ChaudiereBois aCOMETH_Generateur_ChaudiereBois, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            COMETH_Generateur_ChaudiereBois lCOMETH_Generateur = new COMETH_Generateur_ChaudiereBois(aCOMETH_Generateur_ChaudiereBois, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
            return lCOMETH_Generateur;
        }

        /// <summary>
        /// a_Pos_Gen is accepted but not passed on: COMETH_Poele_Insert is constructed from the
        /// data, the output object and aId_raccord_gnr only.
        /// </summary>
        private COMETH_Generateur Create_Generateur_Poele_Insert(COMETH_Data_Generateur_Poele_Insert aCOMETH_Generateur_Poele_Insert, Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Nothing is set on the engine after construction, so parent links or the Data
            // property come only from what the constructor itself does.
            return new COMETH_Poele_Insert(aCOMETH_Generateur_Poele_Insert, aData_Sortie_Generateur, aId_raccord_gnr);
        }

        /// <summary>
        /// Heat networks receive no a_Pos_Gen; Create_Generateur calls this with just the data,
        /// output object and aId_raccord_gnr.
        /// </summary>
        COMETH_Generateur Create_Reseau_Chaleur(COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Generateur_Reseau_Chaleur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aId_raccord_gnr)
        {
            // Id_Fou_Gen alone chooses between the two network engines. The RF value of
            // RT_Types_Fonctionnements_Generateur builds the cold network; every other value,
            // without exception, builds the hot network.
            if (aCOMETH_Generateur_Reseau_Chaleur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.RF)
            {
                // The cold-network engine takes the same data class as the hot one; only the
                // operating mode differs between them.
                COMETH_Reseau_Froid lCOMETH_Reseau_Froid = new COMETH_Reseau_Froid(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
                return lCOMETH_Reseau_Froid;
            }
            else
            {
                // This is the default branch, so data whose operating mode is unset or unexpected
                // also becomes a hot network.
                COMETH_Reseau_Chaud lCOMETH_Reseau_Chaud = new COMETH_Reseau_Chaud(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
                return lCOMETH_Reseau_Chaud;
            }
        }
        
        /// <summary>
        /// The engine is built first, then Id_Parent_Production_Stockage is copied from the data
        /// onto it. In this file only the electric, matrix and electric-heating thermodynamic
        /// creators make this copy; engines from the other creators get no such assignment here.
        /// </summary>
        COMETH_Generateur Create_Generateur_Electrique(COMETH_Data_Generateur_Electrique aCOMETH_Generateur_Electrique, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_Electrique lCOMETH_Generateur_Electrique = new COMETH_Generateur_Electrique(aCOMETH_Generateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // This must run after construction, because it writes onto the object the constructor
            // returned. It overwrites whatever the constructor may have set.
            lCOMETH_Generateur_Electrique.Id_Parent_Production_Stockage = aCOMETH_Generateur_Electrique.Id_Parent_Production_Stockage;
            return lCOMETH_Generateur_Electrique;
        }

        /// <summary>
        /// The build follows the same two steps as the electric generator: construct, then copy the
        /// parent production-storage id.
        /// </summary>
        COMETH_Generateur Create_Generateur_Matrice(COMETH_Data_Generateur_Generique_Matrice aCOMETH_Generateur_Matrice, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur_Matrice lCOMETH_Generateur_Matrice = new COMETH_Generateur_Matrice(aCOMETH_Generateur_Matrice, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // The assignment has to stay before the return, or the engine is handed back without
            // the parent link from the data.
            lCOMETH_Generateur_Matrice.Id_Parent_Production_Stockage = aCOMETH_Generateur_Matrice.Id_Parent_Production_Stockage;
            return lCOMETH_Generateur_Matrice;
        }

        /// <summary>
        /// The output object here is the tank-assembly record, not COMETH_Data_Sortie_Generateur.
        /// Create_Generateur casts to that type, so a caller passing a generator output record for
        /// an assembly gets InvalidCastException there.
        /// </summary>
        COMETH_Generateur Create_Assemblage_Ballon_BaseSeule(COMETH_Data_Assemblage_Ballon_BaseSeule aCOMETH_Assemblage_Ballon, Data.Sortie.Sto.Data_Assemblage_Ballon_Autre.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            COMETH_Generateur aCOMETH_Generateur = new COMETH_Assemblage_Ballon_BaseSeule(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr);
            // Data is set to the input assembly after construction. The base-and-backup creator
            // below makes no such assignment.
            aCOMETH_Generateur.Data = aCOMETH_Assemblage_Ballon;
            return aCOMETH_Generateur;
        }

        COMETH_Generateur Create_Assemblage_Ballon_Base_et_Appoint(COMETH_Data_Assemblage_Ballon_Base_et_Appoint aCOMETH_Assemblage_Ballon, Data.Sortie.Sto.Data_Assemblage_Ballon_Autre.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The engine is returned exactly as constructed, without the extra Data assignment
            // done for the base-only assembly.
            COMETH_Generateur aCOMETH_Generateur = new COMETH_Assemblage_Ballon_Base_et_Appoint(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr);
            return aCOMETH_Generateur;
        }

        /// <summary>
        /// This dispatch handles eleven single-service thermodynamic data classes: electric
        /// heating, cooling and hot water; absorption-gas heating, cold and hot water; and
        /// gas-engine heating and cooling, with and without hot water. The single-service
        /// gas-engine hot-water class comes last. The first match wins, and unmatched
        /// single-service data returns null.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique(COMETH_Data_Generateur_Thermodynamique_MonoPoste aCOMETH_Generateur_Thermodynamique, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Among the thermodynamic engines, only this branch copies
            // Id_Parent_Production_Stockage. The result is therefore kept in a local first instead
            // of being returned directly.
            if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)
            {
                Generateur.Thermodynamique.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_Elec_Chauffage lCOMETH_Generateur = new Generateur.Thermodynamique.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_Elec_Chauffage(
                    (Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                // The id is read from the single-service data base reference, so no downcast is
                // needed for this copy.
                lCOMETH_Generateur.Id_Parent_Production_Stockage = aCOMETH_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                return lCOMETH_Generateur;
            }
            else
                if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)
                    return new Generateur.Thermodynamique.Modeles_RT.Refroidissement.COMETH_Generateur_Thermodynamique_Elec_Refroidissement(
                        (Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                else
                    if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS)
                        return new Generateur.Thermodynamique.Modeles_RT.ECS.COMETH_Generateur_Thermodynamique_Elec_ECS((Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                    else
                        if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)
                            return new Generateur.Thermodynamique.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage(
                                (Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)
                                aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                        else
                            if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)
                                return new Generateur.Thermodynamique.Modeles_RT.Froid.COMETH_Generateur_Thermodynamique_AbsoGaz_Froid(
                                    (Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)
                                    aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                            else
                                if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)
                                    return new Generateur.Thermodynamique.Modeles_RT.Ecs.COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs((Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)
                                        aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                else
                                    if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)
                                        return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Chauffage(
                                            (Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                    else
                                        if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)
                                            return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Refroidissement.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement(
                                                (Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)
                                                aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                        else
                                            if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)
                                                return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage(
                                                    (Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)
                                                    aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                            else
                                                if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)
                                                    return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Refroidissement.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement(
                                                    (Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)
                                                    aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                else
                                                    if (aCOMETH_Generateur_Thermodynamique is Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste)
                                                        return new Generateur.Thermodynamique.Moteur_Gaz.Modeles_RT.Production_Indirecte_ECS.COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS(
                                                            (Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                                                    else
                                                    {
                                                        // This is reached when the data is single-service
                                                        // but none of the eleven listed classes. The null
                                                        // returns through Create_Generateur.
                                                        return null;
                                                    }
        }


        /// <summary>
        /// The engine's m_theta comes from the data's m_theta_max. When called from
        /// Create_Generateur, that field has just been overwritten with the factory's value.
        /// </summary>
        COMETH_Generateur Create_Generateur_Boucle_solaire(COMETH_Data_Boucle_Solaire NORBEMEX_BoucleSolaire, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The engine is typed as COMETH_Boucle_Solaire, not the base class, so m_theta can be
            // assigned on the next line.
            COMETH_Boucle_Solaire aCOMETH_Generateur = new COMETH_Boucle_Solaire(NORBEMEX_BoucleSolaire, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // This assignment runs after the constructor, so it replaces any m_theta the
            // constructor may have set. With a factory built by the parameterless constructor, it
            // sets m_theta to 0.
            aCOMETH_Generateur.m_theta = NORBEMEX_BoucleSolaire.m_theta_max;
            return aCOMETH_Generateur;
        }

        /// <summary>
        /// This fuel-cell wrapper passes all four arguments unchanged.
        /// </summary>
        COMETH_Generateur Create_Generateur_Pile_Combustible(COMETH_Data_Generateur_Pile_Combustible aCOMETH_Generateur_Pile_Combustible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // No parent id or Data assignment follows. The engine carries only what its
            // constructor derives from the data and the output record.
            COMETH_Generateur_Pile_Combustible lCOMETH_Generateur_Pile_Combustible = new COMETH_Generateur_Pile_Combustible(aCOMETH_Generateur_Pile_Combustible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            return lCOMETH_Generateur_Pile_Combustible;
        }

    }
}
