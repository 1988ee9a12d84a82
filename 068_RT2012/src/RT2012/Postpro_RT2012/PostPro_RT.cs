/*
 * Builds the RT2012 output for a simulated project and fills it from the engine's results.
 * Creation_Data_Sortie makes the output object, copying the project's identity and adding a
 * sensitivity collection when needed. Run then copies altitude and climate zones and sends the
 * data to the post-processor for the project's calculation mode. For Th_C it runs an hourly pass
 * over the shared clock between initialising and clearing the C and general post-processors.
 * Th_BCE, Th_C, Th_EB and Th_EC can finish with a sensitivity run. Any other mode throws.
 */
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Eex;
using RT2012.Sortie;
using System;
namespace RT2012.Postpro_RT2012
{
   internal static class PostPro_RT
   {
      internal static int m_Niveau_Arrondi=1;

      public static void Post_Traitement()
      {
         COMETH_Status.Status.Declenche_Status("Post-traitement des données de sortie");

         COMETH_Cadenceur vCadenceur;
    
         vCadenceur = COMETH_Cadenceur.get_Cadenceur();

         // The clock is reset before stepping, then advanced one hour per call until EOF, so a
         // full pass covers every hour it holds.
         vCadenceur.Init();

         while(!vCadenceur.EOF)
         {            
            vCadenceur.Get_Heure_Suivante();
         }

      }

      
      public static RT2012.Sortie.RT_Data_Sortie_Projet Creation_Data_Sortie(RT_Data_Projet aRT_Data_Projet)
      {
         RT2012.Sortie.RT_Data_Sortie_Projet vRT_Data_Sortie_Projet=new RT2012.Sortie.RT_Data_Sortie_Projet();

         vRT_Data_Sortie_Projet.Index = aRT_Data_Projet.Index;
         vRT_Data_Sortie_Projet.Name = aRT_Data_Projet.Name;
         vRT_Data_Sortie_Projet.Departement=(int)aRT_Data_Projet.Simu.Departement;
         vRT_Data_Sortie_Projet.Version = aRT_Data_Projet.Version;

         // The sensitivity collection is built either when a sensitivity option is chosen or, even
         // with none, when Mode is Th_BCE. Otherwise the property is left as the constructor set
         // it.
         if(aRT_Data_Projet.Simu.Option_Sensibilite!=RT_Option_Sensibilite.Aucune || aRT_Data_Projet.Simu.Mode==RT_Mode_de_calcul.Th_BCE)
         {
            vRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection = Postpro_RT_Sensibilite.Creation_Data_Sortie_Sensibilite(aRT_Data_Projet);
         }
      return vRT_Data_Sortie_Projet;
      }

      public static void Run(RT_Data_Projet aRT_Data_Projet, RT2012.Sortie.RT_Data_Sortie_Projet aRT_Data_Sortie_Projet, COMETH_Data_Sortie_Projet aData_Sortie_Projet)
 
      {
         // These site values are copied before the mode switch, so every branch, including the one
         // that throws, sets them first.
         aRT_Data_Sortie_Projet.Altitude=aData_Sortie_Projet.Altitude;
         aRT_Data_Sortie_Projet.Zone_Climatique_Ete=aData_Sortie_Projet.Zone_Climatique_Ete;
         aRT_Data_Sortie_Projet.Zone_Climatique_Hiver=aData_Sortie_Projet.Zone_Climatique_Hiver;

         if (aRT_Data_Projet.Simu.Mode_Calcul_RT==E_Mode_de_calcul.Th_BCE)
         {
            PostPro_RT_B.Run(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection);

            if(aRT_Data_Projet.Simu.Option_Sensibilite!=RT_Option_Sensibilite.Aucune)
            {
                Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
         }
         else if(aRT_Data_Projet.Simu.Mode_Calcul_RT==E_Mode_de_calcul.Th_C)
         {
            PostPro_RT_C.Initialisation(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection);
            // Both post-processors are initialised before the hourly pass in Post_Traitement and
            // cleared right after it, so their state lasts exactly one pass.
            PostPro_RT_Gen.Initialisation(aRT_Data_Projet.Simu.Mode_Calcul_RT, aRT_Data_Sortie_Projet, aData_Sortie_Projet);


            Post_Traitement();

            PostPro_RT_Gen.Clear();
            PostPro_RT_C.Clear();


            // Sensitivity runs only after the clear, using the C building results the pass
            // produced.
            if(aRT_Data_Projet.Simu.Option_Sensibilite!=RT_Option_Sensibilite.Aucune)
            {
                Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
         }
         else if(aRT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
         {
            PostPro_RT_ERef.Run(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet);
         }
         else if(aRT_Data_Projet.Simu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EB || aRT_Data_Projet.Simu.Mode_Calcul_RT==E_Mode_de_calcul.Th_EC)
         {            
            PostPro_RT_E.Run(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, aRT_Data_Projet.Simu.Mode_Calcul_RT);

            if(aRT_Data_Projet.Simu.Option_Sensibilite!=RT_Option_Sensibilite.Aucune)
            {
               Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
         }
         else
         {
            // Tic_ref and the four modes above are the only ones handled.
            throw new RT_Data_Exception("Mode de calcul non supporté");
         }


      }
   }
}
