/*
 * Maps input data objects for generators, storage-tank assemblies and a solar loop onto the engine
 * objects that model them. Most models are built from the input data, an output record the model
 * receives, a position index and a connection identifier. Create_Generateur_Combustion and the two
 * thermodynamic dispatchers test the runtime type of their input against a fixed list of concrete
 * data classes, in order, and pass the cast input to the matching constructor or helper. The
 * remaining helpers each wrap a single constructor call and forward their arguments unchanged. No
 * state is kept between calls, so the methods can be called in any order, and each successful call
 * returns a newly constructed object.
 */
using System;

using RT2012.Extensions;

using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Data_Generation.Generateurs;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;

using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;

using COMETH.Moteur.Generation.Machines_Thermodynamiques;
using COMETH.Moteur.Generation.Machines_Thermodynamiques.Reversible;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Ecs;

namespace COMETH.Moteur.Gen.Generation
{
  /// <summary>
  /// Holds no fields, and every method is static and private to the class. The only calls between
  /// methods shown here go from Create_Generateur_Combustion to the per-type boiler, heater and
  /// radiant helpers further down.
  /// </summary>
  static class COMETH_Fabrique_Generateur
  {
    /// <summary>
    /// Dispatches a combustion generator to its per-type helper by testing the input's runtime type
    /// against nine concrete data classes in turn. The first test that passes wins, so a data class
    /// deriving from one tested earlier would be routed to that earlier branch; a new subclass must
    /// be tested before its base type. Position and connection id pass through unchanged.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Combustion(COMETH_Data_Generateur_Combustion aCOMETH_Generateur_Combustion,
                                                              COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                              int a_Pos_Gen,
                                                              int aId_raccord_gnr)
    {
      // The `is` operator yields false for a null reference, so a null input fails every test and
      // falls through to the final throw.
      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereFioul)
      {
        // This cast cannot fail, because the `is` test just above succeeded on the same reference.
        return Create_Chaudiere_Fioul((COMETH_Data_Generateur_ChaudiereFioul)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereGaz)
      {
        return Create_Chaudiere_Gaz((COMETH_Data_Generateur_ChaudiereGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChaudiereBois)
      {
        return Create_Chaudiere_Bois((COMETH_Data_Generateur_ChaudiereBois)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_RadiateurGaz)
      {
        return Create_Radiateur_Gaz((COMETH_Data_Generateur_RadiateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_ChauffeEauGaz)
      {
        // The water-heater, gas-storage and air-heater cases below follow the same test-then-cast
        // pattern; their helpers differ only in the type they construct.
        return Create_ChauffeEauGaz((COMETH_Data_Generateur_ChauffeEauGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AccumulateurGaz)
      {
        return Create_AccumulateurGaz((COMETH_Data_Generateur_AccumulateurGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_AirChaud)
      {
        return Create_GenerateurAirChaud((COMETH_Data_Generateur_AirChaud)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_TubeRadiantGaz)
      {
        return Create_TubeRadiantGaz((COMETH_Data_Generateur_TubeRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      // Radiant panels are the last type tried. Any other combustion subclass, listed nowhere
      // above, reaches the exception.
      if (aCOMETH_Generateur_Combustion is COMETH_Data_Generateur_PanneauRadiantGaz)
      {
        return Create_PanneauRadiantGaz((COMETH_Data_Generateur_PanneauRadiantGaz)aCOMETH_Generateur_Combustion, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
      }

      // Reached when no branch matched. For a null input, the GetType call itself throws a
      // NullReferenceException before the NotSupportedException is built, so callers see a
      // different exception for null than for an unknown subclass.
      throw new NotSupportedException("Lese générateurs du type " + aCOMETH_Generateur_Combustion.GetType().ToString() + " ne sont pas supportés.");
    }

    /// <summary>
    /// Chooses the reversible heat-pump model. Electric data is split by its Id_type, and gas data
    /// maps to a single model. Any other subclass yields null instead of an exception, so callers
    /// must test the result.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Thermodynamique_Reversible(COMETH_Data_Generateur_Thermodynamique_Reversible aCOMETH_Generateur_Thermodynamique_Reversible,
                                                                          COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                          int a_Pos_Gen,
                                                                          int aId_raccord_gnr)
    {
      // Electric reversible data is checked first. Its Id_type then decides between two models
      // that take the same four constructor arguments.
      if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)
      {
        // Id_type is read through the base-class reference, before any cast. Only the two Eurovent
        // all-water types, cold or hot, select the ambient model; every other value of Id_type
        // falls to the reversible model in the else branch.
        if(aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == RT_Types_Thermodynamique.Eurovent__Toutes_Eaux__Froid
            || aCOMETH_Generateur_Thermodynamique_Reversible.Id_type == RT_Types_Thermodynamique.Eurovent__Toutes_Eaux__Chaud)
          return new COMETH_Generateur_Thermodynamique_Elec_Ambiance((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible,
                                                                aData_Sortie_Generateur,
                                                                a_Pos_Gen,
                                                                aId_raccord_gnr);
        else
          return new COMETH_Generateur_Thermodynamique_Elec_Reversible((COMETH_Data_Generateur_Thermodynamique_Elec_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible,
                                                                aData_Sortie_Generateur,
                                                                a_Pos_Gen,
                                                                aId_raccord_gnr);
      }


      // Reached only when the input is not electric reversible data. Gas reversible data has one
      // model, with no split by type.
      if (aCOMETH_Generateur_Thermodynamique_Reversible is COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible)
      {
        return new COMETH_Generateur_Thermodynamique_Gaz_Reversible((COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible)aCOMETH_Generateur_Thermodynamique_Reversible,
                                                            aData_Sortie_Generateur,
                                                            a_Pos_Gen,
                                                            aId_raccord_gnr);
      }


      // Null is returned both for a null input and for any reversible subclass other than the two
      // tested, and the caller cannot tell these cases apart.
      return null;

    }


    /// <summary>
    /// Forwards all four arguments unchanged to the radiant-panel constructor. This helper and the
    /// ones of the same shape down to Create_Chaudiere_Bois are the targets of the combustion
    /// dispatcher, which has already cast the input.
    /// </summary>
    static COMETH_Generateur Create_PanneauRadiantGaz(COMETH_Data_Generateur_PanneauRadiantGaz norbeMex_Generateur_PanneauRadiantGaz,
                                                      COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                      int a_Pos_Gen,
                                                      int aId_raccord_gnr)
    {
      // The COMETH prefix names the type from the root namespace instead of relying on the using
      // directives; the other combustion helpers do the same.
      return new COMETH.COMETH_Generateur_PanneauRadiantGaz(norbeMex_Generateur_PanneauRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    static COMETH_Generateur Create_TubeRadiantGaz(COMETH_Data_Generateur_TubeRadiantGaz norbeMex_Generateur_TubeRadiantGaz,
                                                   COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                   int a_Pos_Gen,
                                                   int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_TubeRadiantGaz(norbeMex_Generateur_TubeRadiantGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    static COMETH_Generateur Create_GenerateurAirChaud(COMETH_Data_Generateur_AirChaud norbeMex_Generateur_AirChaud,
                                                       COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                       int a_Pos_Gen,
                                                       int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_AirChaud(norbeMex_Generateur_AirChaud, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    /// <summary>
    /// No check is made here. An argument passed to this helper goes to the constructor exactly as
    /// received.
    /// </summary>
    static COMETH_Generateur Create_AccumulateurGaz(COMETH_Data_Generateur_AccumulateurGaz Generateur_AccumulateurGaz,
                                                                      COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                      int a_Pos_Gen,
                                                                      int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_AccumulateurGaz(Generateur_AccumulateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    static COMETH_Generateur Create_ChauffeEauGaz(COMETH_Data_Generateur_ChauffeEauGaz norbeMex_Generateur_ChauffeEauGaz,
                                                  COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                  int a_Pos_Gen,
                                                  int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_ChauffeEauGaz(norbeMex_Generateur_ChauffeEauGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    static COMETH_Generateur Create_Radiateur_Gaz(COMETH_Data_Generateur_RadiateurGaz norbeMex_Generateur_RadiateurGaz,
                                                                COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                int a_Pos_Gen,
                                                                int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_RadiateurGaz(norbeMex_Generateur_RadiateurGaz, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }

    /// <summary>
    /// The last parameter lacks the a prefix but plays the same role as aId_raccord_gnr in the
    /// other helpers, and it is passed in the same position.
    /// </summary>
    static COMETH_Generateur Create_Chaudiere_Gaz(COMETH_Data_Generateur_ChaudiereGaz aCOMETH_Generateur_ChaudiereGaz,
                                                  COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                  int a_Pos_Gen,
                                                  int Id_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_ChaudiereGaz(aCOMETH_Generateur_ChaudiereGaz, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
    }

    /// <summary>
    /// Créer un générateur de type Chaudiere Fioul
    /// </summary>
    static COMETH_Generateur Create_Chaudiere_Fioul(COMETH_Data_Generateur_ChaudiereFioul aCOMETH_Generateur_ChaudiereFioul,
                                                    COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                    int a_Pos_Gen,
                                                    int Id_raccord_gnr)
    {
      // Argument order matches the other combustion helpers: data, output record, position, then
      // connection id.
      return new COMETH.COMETH_Generateur_ChaudiereFioul(aCOMETH_Generateur_ChaudiereFioul, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
    }


    static COMETH_Generateur Create_Chaudiere_Bois(COMETH_Data_Generateur_ChaudiereBois aCOMETH_Generateur_ChaudiereBois,
                                                   COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                   int a_Pos_Gen,
                                                   int Id_raccord_gnr)
    {
      return new COMETH.COMETH_Generateur_ChaudiereBois(aCOMETH_Generateur_ChaudiereBois, aData_Sortie_Generateur, a_Pos_Gen, Id_raccord_gnr);
    }


    /// <summary>
    /// Builds the Poele_Insert model from three values, in this order: the data, the output record
    /// and the connection id.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Poele_Insert(COMETH_Data_Generateur_Poele_Insert par1,
                                                  COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                  int a_Pos_Gen,
                                                  int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Poele_Insert(par1, aData_Sortie_Generateur, aId_raccord_gnr);
    }


    /// <summary>
    /// Créer un générateur de reseau de chaleur ou de froid
    /// </summary>
    static COMETH_Generateur Create_Reseau_Chaleur(COMETH_Data_Generateur_Reseau_Chaleur aCOMETH_Generateur_Reseau_Chaleur,
                                                   COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                   int aId_raccord_gnr)
    {
      // The operating-mode field alone picks the model. Exactly the Refroidissement value gives
      // the cold-network model, and every other value gives the hot-network model. Neither
      // constructor takes a position index, and this method has none to forward.
      if (aCOMETH_Generateur_Reseau_Chaleur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
      {
        return new COMETH_Reseau_Froid(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
      }
      else
      {
        return new COMETH_Reseau_Chaud(aCOMETH_Generateur_Reseau_Chaleur, aData_Sortie_Generateur, aId_raccord_gnr);
      }
    }


    /// <summary>
    /// A one-to-one wrapper with no type test: any COMETH_Data_Generateur_Electrique, subclasses
    /// included, gets the same electric model.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Electrique(COMETH_Data_Generateur_Electrique aCOMETH_Generateur_Electrique,
                                                          COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                          int a_Pos_Gen,
                                                          int aId_raccord_gnr)
    {
      return new COMETH_Generateur_Electrique(aCOMETH_Generateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    /// <summary>
    /// Matrix-based generic data is likewise mapped to a single model without inspecting its
    /// subtype.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Matrice(COMETH_Data_Generateur_Generique_Matrice aCOMETH_Generateur_Matrice,
                                                       COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                       int a_Pos_Gen,
                                                       int aId_raccord_gnr)
    {
      return new COMETH_Generateur_Matrice(aCOMETH_Generateur_Matrice, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }


    /// <summary>
    /// Storage-tank assemblies take a different output record type,
    /// COMETH_Data_Sortie_Assemblage_Ballon_Autre, yet are still returned as COMETH_Generateur.
    /// </summary>
    static COMETH_Generateur Create_Assemblage_Ballon_BaseSeule(COMETH.COMETH_Data_Assemblage_Ballon_BaseSeule aCOMETH_Assemblage_Ballon,
                                                                  COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre,
                                                                  int a_Pos_Gen, int aId_raccord_gnr)
    {
      // The object initializer runs after the constructor returns. Data therefore ends up
      // referencing the input object, whatever the constructor assigned to it.
      return new COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_BaseSeule(aCOMETH_Assemblage_Ballon,
        aData_Sortie_Assemblage_Ballon_Autre, a_Pos_Gen, aId_raccord_gnr) { Data = aCOMETH_Assemblage_Ballon };
    }


    /// <summary>
    /// Follows the same pattern for the base-plus-backup tank, but without the initializer, so
    /// whatever Data holds afterwards depends only on the constructor.
    /// </summary>
    static COMETH_Generateur Create_Assemblage_Ballon_Base_et_Appoint(COMETH.COMETH_Data_Assemblage_Ballon_Base_et_Appoint aCOMETH_Assemblage_Ballon,
                                                                              COMETH.COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre,
                                                                              int a_Pos_Gen,
                                                                              int aId_raccord_gnr)
    {
      return new COMETH.Moteur.Sto.Eau_Chaude.COMETH_Assemblage_Ballon_Base_et_Appoint(aCOMETH_Assemblage_Ballon,
        aData_Sortie_Assemblage_Ballon_Autre,
        a_Pos_Gen,
        aId_raccord_gnr);
    }


    /// <summary>
    /// Dispatches single-service thermodynamic data to one of six models by runtime type, in the
    /// order listed: electric or gas, each for heating, cooling or hot water. Unmatched or null
    /// input returns null rather than throwing.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Thermodynamique(COMETH_Data_Generateur_Thermodynamique_MonoPoste aCOMETH_Generateur_Thermodynamique,
                                                               COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                               int a_Pos_Gen,
                                                               int aId_raccord_gnr)
    {

      // Electric heating is tested first. As in the other dispatchers, a subclass of an
      // earlier-tested type would be caught by that earlier branch.
      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)
      {
        return new COMETH_Generateur_Thermodynamique_Elec_Chauffage((COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)aCOMETH_Generateur_Thermodynamique,
                                                                    aData_Sortie_Generateur,
                                                                    a_Pos_Gen,
                                                                    aId_raccord_gnr);
      }

      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)
      {
        return new COMETH_Generateur_Thermodynamique_Elec_Refroidissement((COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)aCOMETH_Generateur_Thermodynamique,
                                                            aData_Sortie_Generateur,
                                                            a_Pos_Gen,
                                                            aId_raccord_gnr);
      }


      // The ECS model is named with its full namespace, Modeles_RT.ECS, which differs in case from
      // the Modeles_RT.Ecs namespace imported above. C# names are case-sensitive, so these are
      // distinct namespaces, and the full name fixes which type is built.
      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Elec_ECS)
      {
        return new COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.ECS.COMETH_Generateur_Thermodynamique_Elec_ECS((COMETH_Data_Generateur_Thermodynamique_Elec_ECS)aCOMETH_Generateur_Thermodynamique,
                                                              aData_Sortie_Generateur,
                                                              a_Pos_Gen,
                                                              aId_raccord_gnr);
      }


      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage)
      {
        return new COMETH_Generateur_Thermodynamique_Gaz_Chauffage((COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage)aCOMETH_Generateur_Thermodynamique,
                                                            aData_Sortie_Generateur,
                                                            a_Pos_Gen,
                                                            aId_raccord_gnr);
      }

      // Gas cooling data maps to the Gaz_Froid model. Gas has a single cold case, where electric
      // uses Refroidissement.
      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Gaz_Froid)
      {
        return new COMETH_Generateur_Thermodynamique_Gaz_Froid((COMETH_Data_Generateur_Thermodynamique_Gaz_Froid)aCOMETH_Generateur_Thermodynamique,
                                                      aData_Sortie_Generateur,
                                                            a_Pos_Gen,
                                                            aId_raccord_gnr);
      }


      if (aCOMETH_Generateur_Thermodynamique is COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs)
      {
        return new COMETH_Generateur_Thermodynamique_Gaz_Ecs((COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs)aCOMETH_Generateur_Thermodynamique,
                                                              aData_Sortie_Generateur,
                                                            a_Pos_Gen,
                                                            aId_raccord_gnr);
      }

      // Null here covers a null input and any MonoPoste subclass other than the six tested above.
      return null;

    }


    /// <summary>
    /// Wraps the solar-loop data in its model, together with the usual output record, position and
    /// connection id, all forwarded unchanged.
    /// </summary>
    static COMETH_Generateur Create_Generateur_Boucle_solaire(COMETH.COMETH_Data_Boucle_Solaire NORBEMEX_BoucleSolaire,
                                                                          COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                          int a_Pos_Gen,
                                                                          int aId_raccord_gnr)
    {
      return new COMETH.COMETH_Boucle_Solaire(NORBEMEX_BoucleSolaire, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr);
    }
  }
}
