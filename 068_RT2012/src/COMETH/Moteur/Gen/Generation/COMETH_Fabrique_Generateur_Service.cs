/*
 * Turns a generator's input data and its output record into the engine object that simulates it,
 * choosing the engine class from the input's runtime type. Create_Generateur is the only public
 * entry point. It tests the input against each built-in data type in a fixed order and hands a
 * match to a private Create_ method, which may branch again on a subtype, a type code or an
 * operating mode. Plug-in data falls back to the extensions manager. The position and connection
 * identifiers go unchanged to constructors, except where a constructor takes no position.
 */
using System;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH.Moteur.Gen.Generation
{
    /// <summary>
    /// Declares no fields of its own, so nothing from one Create_Generateur call is kept for the
    /// next.
    /// </summary>
    internal class COMETH_Fabrique_Generateur_Service : COMETH_Objet
    {
        public COMETH_Fabrique_Generateur_Service()
        {
        }

        /// <summary>
        /// Builds the engine generator matching the runtime type of its input: the built-in models first, then the
        /// plug-in ones through the extensions manager; null when the input matches no known type.
        /// </summary>
        public IMoteur_Generateur Create_Generateur(NORBEMEX_Data_Generateur aCOMETH_Generateur, NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The first matching test wins, so a data type that derives from a type tested earlier
            // is built by the earlier branch; keep this in mind when inserting a new type. Each
            // built-in branch casts the output record directly, so an output of the wrong class
            // throws InvalidCastException instead of falling through. A null input fails every is
            // test and reaches return null.
            if (aCOMETH_Generateur is COMETH.COMETH_Data_Generateur_Electrique)
                return Create_Generateur_Electrique((COMETH.COMETH_Data_Generateur_Electrique)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Matrix data maps one to one onto COMETH_Generateur_Matrice through
            // Create_Generateur_Matrice.
            if (aCOMETH_Generateur is COMETH.COMETH_Data_Generateur_Generique_Matrice)
                return Create_Generateur_Matrice((COMETH.COMETH_Data_Generateur_Generique_Matrice)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Heat network data gets no position argument: only the output record and the
            // connection id reach Create_Reseau_Chaleur.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Reseau_Chaleur)
                return Create_Reseau_Chaleur((COMETH_Data_Generateur_Reseau_Chaleur)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, aId_raccord_gnr);
            // Tank assemblies expect their own output class,
            // COMETH_Data_Sortie_Assemblage_Ballon_Autre, rather than the generic generator output
            // that the other built-in branches use.
            if (aCOMETH_Generateur is COMETH.COMETH_Data_Assemblage_Ballon_BaseSeule)
                return Create_Assemblage_Ballon_BaseSeule((COMETH.COMETH_Data_Assemblage_Ballon_BaseSeule)aCOMETH_Generateur, (COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Base-plus-backup assemblies use the same output class as the base-only ones.
            if (aCOMETH_Generateur is COMETH.COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                return Create_Assemblage_Ballon_Base_et_Appoint((COMETH.COMETH_Data_Assemblage_Ballon_Base_et_Appoint)aCOMETH_Generateur, (COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Combustion data is split again by subtype in Create_Generateur_Combustion, which
            // throws for an unknown subtype instead of returning null.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Combustion)
                return Create_Generateur_Combustion((COMETH_Data_Generateur_Combustion)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Create_Generateur_Thermodynamique returns null when no single-station subtype
            // matches, and that null is returned from here unchanged.
            if (aCOMETH_Generateur is COMETH.COMETH_Data_Generateur_Thermodynamique_MonoPoste)
                return Create_Generateur_Thermodynamique((COMETH.COMETH_Data_Generateur_Thermodynamique_MonoPoste)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Reversible data goes to its own method, which can also return null for an unmatched
            // subtype.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Thermodynamique_Reversible)
                return Create_Generateur_Thermodynamique_Reversible((COMETH_Data_Generateur_Thermodynamique_Reversible)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Built-in solar loop data is matched here, before the plug-in tests, so it never
            // reaches the solar mask step further down.
            if (aCOMETH_Generateur is COMETH_Data_Boucle_Solaire)
                return Create_Generateur_Boucle_solaire((COMETH_Data_Boucle_Solaire)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // COMETH_Data_Generateur_Poele_Insert is the last built-in type tested. Anything not
            // matched so far is tried against the plug-in interfaces.
            if (aCOMETH_Generateur is COMETH_Data_Generateur_Poele_Insert)
                return Create_Generateur_Poele_Insert((COMETH_Data_Generateur_Poele_Insert)aCOMETH_Generateur, (COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur)aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            // Plug-in generators are tested after every built-in model.
            if (aCOMETH_Generateur is IData_Generateur_Instantane_Extension)
                return ExtensionsManager.AjouteGenerateurInstantaneAuMoteur(aCOMETH_Generateur as IData_Generateur_Instantane_Extension, aData_Sortie_Generateur);
            // Base tank sources that also carry solar loop data need an extra step. The engine
            // instance is created first, then its solar masks are registered from the same data,
            // so the mask call must follow creation.
            if (aCOMETH_Generateur is IData_Source_Ballon_Base_Extension)
            {
                if (aCOMETH_Generateur is IData_Boucle_Solaire)
                {
                    // The data reaches AjouteSourceBallonAuMoteur through the base-source
                    // interface, and the output record is passed as received, without a cast.
                    var anInstance = ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);
                    // Both arguments are converted with as, so an instance that is not an
                    // IMoteur_Boucle_Solaire arrives as null.
                    ExtensionsManager.AjoutMasquesBoucleSolaire(anInstance as IMoteur_Boucle_Solaire, aCOMETH_Generateur as IData_Boucle_Solaire);
                    return anInstance;
                }
                // Other base tank sources are created without any mask step.
                return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Base_Extension, aData_Sortie_Generateur);
            }
            // Backup tank sources go through the same AjouteSourceBallonAuMoteur call, here typed
            // by the appoint interface.
            if (aCOMETH_Generateur is IData_Source_Ballon_Appoint_Extension)
                return ExtensionsManager.AjouteSourceBallonAuMoteur(aCOMETH_Generateur as IData_Source_Ballon_Appoint_Extension, aData_Sortie_Generateur);
            // Null means the input's type matched no branch, and that includes a null input.
            return null;
        }

        #region Création Générateurs de chaleur classiques

        /// <summary>
        /// Picks the combustion engine class by testing nine data subtypes in turn; as in
        /// Create_Generateur, a subtype that derives from an earlier one takes the earlier branch.
        /// Any other combustion subtype throws NotSupportedException with its runtime type name.
        /// Adding a combustion data class without a branch here therefore stops generator creation
        /// for that input.
        /// </summary>
        COMETH_Generateur Create_Generateur_Combustion(COMETH_Data_Generateur_Combustion aCOMETH_Generateur_Combustion,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereFioul)
                return Create_Chaudiere_Fioul((COMETH_Data_Generateur_ChaudiereFioul)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereGaz)
                return Create_Chaudiere_Gaz((COMETH_Data_Generateur_ChaudiereGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereBois)
                return Create_Chaudiere_Bois((COMETH_Data_Generateur_ChaudiereBois)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_RadiateurGaz)
                return Create_Radiateur_Gaz((COMETH_Data_Generateur_RadiateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChauffeEauGaz)
                return Create_ChauffeEauGaz((COMETH_Data_Generateur_ChauffeEauGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AccumulateurGaz)
                return Create_AccumulateurGaz((COMETH_Data_Generateur_AccumulateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AirChaud)
                return Create_GenerateurAirChaud((COMETH_Data_Generateur_AirChaud)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_TubeRadiantGaz)
                return Create_TubeRadiantGaz((COMETH_Data_Generateur_TubeRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_PanneauRadiantGaz)
                return Create_PanneauRadiantGaz((COMETH_Data_Generateur_PanneauRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else
                throw new NotSupportedException("Lese générateurs du type " + aCOMETH_Generateur_Combustion.GetType().ToString() + " ne sont pas supportés.");
        }

        /// <summary>
        /// Reversible thermodynamic data has two families. Electric data branches further on its
        /// type code, absorption gas data maps to a single class, and any other reversible subtype
        /// returns null.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique_Reversible(COMETH_Data_Generateur_Thermodynamique_Reversible aCOMETH_Generateur_Thermodynamique_Reversible,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)
            {
                // Id_type is cast to int and compared. Codes 508 and 509 select the Elec_Ambiance
                // engine, and every other code selects the Elec_Reversible engine; both are built
                // from the same data and arguments. For example, Id_type 509 yields
                // COMETH_Generateur_Thermodynamique_Elec_Ambiance.
                if ((int)aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == 508
                    || (int)aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == 509)
                    return new COMETH.COMETH_Generateur_Thermodynamique_Elec_Ambiance((COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
                else
                    return new COMETH.COMETH_Generateur_Thermodynamique_Elec_Reversible((COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
            {
                // The absorption gas reversible engine sits in a different namespace from the
                // electric ones but takes the same four arguments.
                return new COMETH.Moteur.Generation.Machines_Thermodynamiques.Reversible.COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible((COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            }
            else
                return null;
        }

        /// <summary>
        /// This wrapper and the ones that follow, down to Create_Chaudiere_Bois, each pass their
        /// four arguments unchanged to one engine constructor, with no checks of their own.
        /// </summary>
        COMETH_Generateur Create_PanneauRadiantGaz(COMETH.COMETH_Data_Generateur_PanneauRadiantGaz norbeMex_Generateur_PanneauRadiantGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_PanneauRadiantGaz(norbeMex_Generateur_PanneauRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_TubeRadiantGaz(COMETH.COMETH_Data_Generateur_TubeRadiantGaz norbeMex_Generateur_TubeRadiantGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_TubeRadiantGaz(norbeMex_Generateur_TubeRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_GenerateurAirChaud(COMETH.COMETH_Data_Generateur_AirChaud norbeMex_Generateur_AirChaud,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_AirChaud(norbeMex_Generateur_AirChaud, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_AccumulateurGaz(COMETH.COMETH_Data_Generateur_AccumulateurGaz Generateur_AccumulateurGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_AccumulateurGaz(Generateur_AccumulateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_ChauffeEauGaz(COMETH.COMETH_Data_Generateur_ChauffeEauGaz norbeMex_Generateur_ChauffeEauGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_ChauffeEauGaz(norbeMex_Generateur_ChauffeEauGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_Radiateur_Gaz(COMETH.COMETH_Data_Generateur_RadiateurGaz norbeMex_Generateur_RadiateurGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_RadiateurGaz(norbeMex_Generateur_RadiateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_Chaudiere_Gaz(COMETH_Data_Generateur_ChaudiereGaz aCOMETH_Generateur_ChaudiereGaz,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            return new COMETH_Generateur_ChaudiereGaz(aCOMETH_Generateur_ChaudiereGaz, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
        }

        COMETH_Generateur Create_Chaudiere_Fioul(COMETH_Data_Generateur_ChaudiereFioul aCOMETH_Generateur_ChaudiereFioul, COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            return new COMETH_Generateur_ChaudiereFioul(aCOMETH_Generateur_ChaudiereFioul, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
        }

        COMETH_Generateur Create_Chaudiere_Bois(COMETH_Data_Generateur_ChaudiereBois aCOMETH_Generateur_ChaudiereBois, COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int Id_raccord_gnr)
        {
            return new COMETH_Generateur_ChaudiereBois(aCOMETH_Generateur_ChaudiereBois, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
        }


        COMETH_Generateur Create_Generateur_Poele_Insert(COMETH_Data_Generateur_Poele_Insert aCOMETH_Generateur_Poele_Insert, COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // COMETH_Poele_Insert is built without a_Pos_Gen, so the position received here is not
            // used.
            return new COMETH_Poele_Insert(aCOMETH_Generateur_Poele_Insert, aData_Sortie_Generateur, aId_raccord_gnr);

        }

        #endregion

        #region Création Générateurs de Réseau chaltfroid

        /// <summary>
        /// The choice rests on Id_Fou_Gen alone. Refroidissement builds COMETH_Reseau_Froid, and
        /// any other operating mode builds COMETH_Reseau_Chaud, both from the same data and without
        /// a position.
        /// </summary>
        COMETH_Generateur Create_Reseau_Chaleur(COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Generateur_Reseau_Chaleur,
        COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aId_raccord_gnr)
        {
            if (aCOMETH_Generateur_Reseau_Chaleur.Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Refroidissement)
                return new COMETH_Reseau_Froid(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
            else
                return new COMETH_Reseau_Chaud(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
        }

        /// <summary>
        /// Electric generator data maps one to one onto COMETH_Generateur_Electrique with all four
        /// arguments.
        /// </summary>
        COMETH_Generateur Create_Generateur_Electrique(COMETH.COMETH_Data_Generateur_Electrique aCOMETH_Generateur_Electrique,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_Electrique(aCOMETH_Generateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_Generateur_Matrice(COMETH.COMETH_Data_Generateur_Generique_Matrice aCOMETH_Generateur_Matrice,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH_Generateur_Matrice(aCOMETH_Generateur_Matrice, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }

        COMETH_Generateur Create_Assemblage_Ballon_BaseSeule(COMETH.COMETH_Data_Assemblage_Ballon_BaseSeule aCOMETH_Assemblage_Ballon,
            COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // The constructed assembly is stored as COMETH_Generateur so that its Data property
            // can be assigned the input before return. Code reading Data on this result therefore
            // gets the assembly data itself.
            COMETH_Generateur retour =   new Sto.Eau_Chaude.COMETH_Assemblage_Ballon_BaseSeule(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr);
            retour.Data = aCOMETH_Assemblage_Ballon;
            return retour;
        }

        COMETH_Generateur Create_Assemblage_Ballon_Base_et_Appoint(COMETH.COMETH_Data_Assemblage_Ballon_Base_et_Appoint aCOMETH_Assemblage_Ballon,
            COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int a_Pos_Gen, int aId_raccord_gnr)
        {
            // Returns the constructed assembly without assigning Data, unlike
            // Create_Assemblage_Ballon_BaseSeule.
            return new Sto.Eau_Chaude.COMETH_Assemblage_Ballon_Base_et_Appoint(aCOMETH_Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr);
        }


        #endregion


        #region Creations Générateur_Thermodynamique

        /// <summary>
        /// Maps each of six single-station data subtypes, three electric and three absorption gas,
        /// to its own engine class. It returns null for any other subtype, and Create_Generateur
        /// passes that null back to its caller.
        /// </summary>
        COMETH_Generateur Create_Generateur_Thermodynamique(COMETH.COMETH_Data_Generateur_Thermodynamique_MonoPoste aCOMETH_Generateur_Thermodynamique,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {

            // The subtypes are tested in order, so one that derives from an earlier one is built
            // as the earlier engine.
            if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)
                return new Generateur.Thermodynamique.Modeles_RT.Chauffage.COMETH_Generateur_Thermodynamique_Elec_Chauffage((COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);

            else if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)
                return new Generateur.Thermodynamique.Modeles_RT.Refroidissement.COMETH_Generateur_Thermodynamique_Elec_Refroidissement((COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_ECS)
                return new Generateur.Thermodynamique.Modeles_RT.ECS.COMETH_Generateur_Thermodynamique_Elec_ECS((COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_ECS)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);

            else if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)
                return new COMETH.COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage((COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)
                return new Generateur.Thermodynamique.Modeles_RT.Froid.COMETH_Generateur_Thermodynamique_AbsoGaz_Froid((COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
            else if (aCOMETH_Generateur_Thermodynamique is COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)
                return new Generateur.Thermodynamique.Modeles_RT.Ecs.COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs((COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs)aCOMETH_Generateur_Thermodynamique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);

            else
                return null;
        }

        #endregion

        #region Creations Comports autres

        /// <summary>
        /// Built-in solar loop data maps straight to COMETH_Boucle_Solaire. Unlike the plug-in
        /// solar path in Create_Generateur, no masks are registered here.
        /// </summary>
        COMETH_Generateur Create_Generateur_Boucle_solaire(COMETH_Data_Boucle_Solaire NORBEMEX_BoucleSolaire,
            COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
        {
            return new COMETH.COMETH_Boucle_Solaire(NORBEMEX_BoucleSolaire, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
        }




        #endregion

    }

}
