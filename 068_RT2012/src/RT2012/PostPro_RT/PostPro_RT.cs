/*
 * Turns raw simulation output into the project's regulatory output data. Creation_Data_Sortie
 * builds a fresh output project and, when needed, its sensitivity collection. Run first copies
 * site data (altitude and climate zones) from the simulation output. It then hands off to one
 * sub-processor chosen by calculation mode. Sensitivity post-processing runs after the B, C or E
 * pass, because it reads the building collection that pass just filled. In mode C, the C and Gen
 * processors are initialised before the Cadenceur time loop and cleared after it.
 */
using System;
using RT2012.Sortie;
using COMETH.Data.Sortie.Bat;



using System;

using RT2012.Extensions;
using RT2012.Sortie;
using RT2012.Postpro_RT2012;



namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Holds one processor per calculation mode plus the sensitivity processor. All are created
    /// once in the constructor and reused on every Run call.
    /// </summary>
    internal class PostPro_RT : COMETH.COMETH_Objet
    {
    	#region m_PostPro_RT_C
        internal PostPro_RT_C m_PostPro_RT_C;
        #endregion
        #region m_PostPro_RT_B
        internal PostPro_RT_B m_PostPro_RT_B;
        #endregion
        #region m_Postpro_RT_Sensibilite
        internal Postpro_RT_Sensibilite m_Postpro_RT_Sensibilite;
        #endregion
        #region m_PostPro_RT_ERef
        internal PostPro_RT_ERef m_PostPro_RT_ERef;
        #endregion
        #region m_PostPro_RT_E
        internal PostPro_RT_E m_PostPro_RT_E;
        #endregion
        #region m_PostPro_RT_Gen
        internal PostPro_RT_Gen m_PostPro_RT_Gen;
        #endregion
        #region m_PostPro_RT_D
        internal PostPro_RT_D m_PostPro_RT_D;
        #endregion
        #region  DataSortieProjet
    	public RT2012.Sortie.RT_Data_Sortie_Projet DataSortieProjet { get; private set; }
    	#endregion

        #region m_PostPro_RT_GA
        /// <summary>
        /// Created at field initialisation and, unlike the other processors, replaceable through
        /// the property below.
        /// </summary>
        private PostPro_RT_GA m_PostPro_RT_GA = new PostPro_RT_GA();
        /// <summary>
        /// gestion du M_PostPro_RT_GA
        /// </summary>
        internal PostPro_RT_GA PostPro_RT_GA
        {
            get { return m_PostPro_RT_GA; }
            set { m_PostPro_RT_GA = value; }
        }
        #endregion
        public PostPro_RT()
        {

        	m_PostPro_RT_C= new PostPro_RT_C();
            m_PostPro_RT_B= new PostPro_RT_B();
            m_Postpro_RT_Sensibilite = new Postpro_RT_Sensibilite();
            m_PostPro_RT_ERef = new PostPro_RT_ERef();
            m_PostPro_RT_E = new PostPro_RT_E();
            m_PostPro_RT_Gen = new PostPro_RT_Gen();
            // The D processor is the only one given a reference back to this instance.
            m_PostPro_RT_D = new PostPro_RT_D(this);



        }
        #region fonction de post traitement
        /// <summary>
        /// Resets the Cadenceur and advances it one step at a time until it reports EOF. The loop
        /// body does nothing besides advancing.
        /// </summary>
        public void Post_Traitement()
        {
                //---------------- Post-traitement des résultats de sortie --------
                COMETH.COMETH_Status.Status.Declenche_Status("Post-traitement des données de sortie");
                Cadenceur.Init();
                while (!Cadenceur.EOF)
                {
                    //---------------- Cadenceur  --------------------------------------
                    Cadenceur.Get_Heure_Suivante();
                }
            }





        #endregion

        #region creation data sortie COMETH
        public RT2012.Sortie.RT_Data_Sortie_Projet Creation_Data_Sortie(RT_Data_Projet aRT_Data_Projet)
        {
            // Each call replaces the previous DataSortieProjet instead of adding to it.
            DataSortieProjet = new RT2012.Sortie.RT_Data_Sortie_Projet();
            DataSortieProjet.Index = aRT_Data_Projet.Index;
            DataSortieProjet.Name = aRT_Data_Projet.Name;
            DataSortieProjet.Departement = (int)aRT_Data_Projet.Simu.Departement;
            DataSortieProjet.Version = aRT_Data_Projet.Version;
            // The sensitivity collection is built when any sensitivity option is chosen, or when
            // Mode is Th_BCDE or Th_D even without a sensitivity study. Mode here is a different
            // setting from the Mode_Calcul_RT that Run switches on.
            if ((aRT_Data_Projet.Simu.Option_Sensibilite != RT2012.Extensions.Enums.E_Option_Sensibilite.Sans_Etude_Sensibilite || aRT_Data_Projet.Simu.Mode == RT2012.Extensions.Enums.RT_Mode_de_calcul.Th_BCDE)
                || aRT_Data_Projet.Simu.Mode == RT2012.Extensions.Enums.RT_Mode_de_calcul.Th_D
                )
            {
                DataSortieProjet.Data_Sortie_Sensibilite_Batiment_Collection = m_Postpro_RT_Sensibilite.Creation_Data_Sortie_Sensibilite(aRT_Data_Projet);
            }
            return DataSortieProjet;
        }
        #endregion
        #region Run
        public void Run(RT_Data_Projet aRT_Data_Projet, RT2012.Sortie.RT_Data_Sortie_Projet aRT_Data_Sortie_Projet,COMETH.Data.Sortie.Bat.Data_Projet.COMETH_Data_Sortie_Projet aData_Sortie_Projet)
        {
             // Site data is copied for every mode, even an unsupported one, before the exception
             // below is thrown.
             aRT_Data_Sortie_Projet.Altitude = aData_Sortie_Projet.Altitude;

            aRT_Data_Sortie_Projet.Zone_Climatique_Ete = aData_Sortie_Projet.Zone_Climatique_Ete;

            aRT_Data_Sortie_Projet.Zone_Climatique_Hiver = aData_Sortie_Projet.Zone_Climatique_Hiver;

            if (aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculB)
            {
                m_PostPro_RT_B.Run(aRT_Data_Projet, aData_Sortie_Projet,
                                                                 aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection);
                // Runs only after B results exist, since it reads
                // Data_Sortie_Batiment_B_Collection. It also relies on the sensitivity collection
                // that Creation_Data_Sortie builds under the same option test.
                if (aRT_Data_Projet.Simu.Option_Sensibilite != RT2012.Extensions.Enums.E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                                                   aRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection,
                                                   aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculC)
            {

                // The same C processor is initialised twice, first with the parking collection and
                // then with the building collection. Both happen before Gen is initialised and the
                // time loop runs.
                m_PostPro_RT_C.Initialisation(aRT_Data_Projet, aData_Sortie_Projet
                     , aRT_Data_Sortie_Projet.Data_Sortie_Parking_Collection);

                m_PostPro_RT_C.Initialisation(aRT_Data_Projet, aData_Sortie_Projet
                   , aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection);

                m_PostPro_RT_Gen.Initialisation(aRT_Data_Projet.Simu, aRT_Data_Sortie_Projet, aData_Sortie_Projet);
                Post_Traitement();

                // Gen and C are cleared after the time loop and before the sensitivity pass reads
                // the C collection.
                m_PostPro_RT_Gen.Clear();
                m_PostPro_RT_C.Clear();

                if (aRT_Data_Projet.Simu.Option_Sensibilite != RT2012.Extensions.Enums.E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                                                   aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection,
                                                   aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_CE1)
            {
                // The ERef processor receives the whole output project rather than one collection,
                // and no sensitivity pass follows.
                m_PostPro_RT_ERef.Run(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet);
            }
            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Ete ||
                aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Hiver)
            {
                // Summer and winter share one processor, which is told which case applies through
                // the mode argument.
                m_PostPro_RT_E.Run(aRT_Data_Projet, aData_Sortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection,
                    aRT_Data_Projet.Simu.Mode_Calcul_RT);
                if (aRT_Data_Projet.Simu.Option_Sensibilite != RT2012.Extensions.Enums.E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    m_Postpro_RT_Sensibilite.Run(aRT_Data_Sortie_Projet.Data_Sortie_Sensibilite_Batiment_Collection,
                                                   aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection,
                                                   aRT_Data_Projet.Simu.Type_Etude_Sensibilite);
            }
            else if (aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD ||
                aRT_Data_Projet.Simu.Mode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculD_CE1)
            {
                // Passing by ref lets the D processor reassign this method's output project
                // parameter. Both CalculD and CalculD_CE1 go through here with no sensitivity
                // pass.
                m_PostPro_RT_D.Run(aRT_Data_Projet,aData_Sortie_Projet, ref aRT_Data_Sortie_Projet, aRT_Data_Projet.Simu.Mode_Calcul_RT);

            }
            else
                throw new InputDataException("Mode de calcul non supporté");
        }
        #endregion
    }
}
