/*
 * Describes a supply-network generator as serializable input data: user-entered settings are plain
 * properties marked for DataContract and XML serialization, with RentaRo_Property metadata giving
 * each one a title, a default text and sometimes a minimum or unit. Three internal calculated
 * values, B_ss, D_ss and Theta_prs, look up fixed conventional tables from the chosen heat network
 * type, and for B_ss also from the insulation class. These lookups run each time the value is
 * read. Any combination the tables do not cover raises InputDataException at that moment, not when
 * the setting is assigned.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;



namespace RE2020
{
    [KnownType(typeof(RT_Data_Generateur_Reseau_Fourniture))]
    [DataContract, XmlRoot("Generateur_Reseau_Fourniture")]
    public class RT_Data_Generateur_Reseau_Fourniture : RT_Data_Generateur, IRT_Data_Generateur_Instantane // pour la sous-station et le réseau de chaleur         
    {
        /// <summary>
        /// Backing fields for the virtual properties below. The calculated properties read
        /// m_Reseau_Chaleur and m_Isolation_Du_Reseau directly, so a subclass that overrides the
        /// Reseau_Chaleur or Isolation_Du_Reseau property without writing these fields will not
        /// change what B_ss, D_ss or Theta_prs return.
        /// </summary>
        protected int m_Rdim;
        protected E_Reseau_Urbain m_Reseau;               
        protected E_Isolation_Reseau_Urbain m_Isolation_Du_Reseau;
        protected E_Reseau_Chaleur m_Reseau_Chaleur; 
        protected E_Id_FouGen_Mod3 m_Id_Fou_Gen1;
        protected double m_P_Ess;
        protected int m_Idpriorite_Ch, m_Idpriorite_Fr, m_Idpriorite_Ecs;

        /// <summary>
        /// Rows follow the heat network type in the order defaut, eau_chaude_haute_temperature,
        /// vapeur_basse_pression, vapeur_haute_pression. Columns run in reverse insulation order:
        /// column 0 is classe_secondaire_4_primaire_5 and column 3 is
        /// classe_secondaire_1_primaire_2. Example: vapeur_basse_pression with
        /// classe_secondaire_2_primaire_3 reads [2, 2], which is 3.5.
        /// </summary>
        private double[,] mTableauConventionnelBss = 
        {
            { 3.5, 4.0, 4.4, 4.9 },
            { 3.1, 3.5, 3.9, 4.3 },
            { 2.8, 3.2, 3.5, 3.9 },
            { 2.5, 3.0, 3.3, 3.7 }
        };

        /// <summary>
        /// One entry per heat network type, in the same order as the rows of the B_ss table.
        /// Theta_prs reads it, so eau_chaude_haute_temperature gives 150.0.
        /// </summary>
        private double[] mTableauConventionnelTheta_prs = {105.0, 150.0, 110.0, 180.0 };

        /// <summary>
        /// One entry per heat network type, in the same order as the other tables. D_ss reads it,
        /// so vapeur_haute_pression gives 0.4.
        /// </summary>
        private double[] mTableauConventionnelD_ss = { 0.6, 0.4, 0.5, 0.4};

        public RT_Data_Generateur_Reseau_Fourniture() : base() { }
        ~RT_Data_Generateur_Reseau_Fourniture()
        {
            mTableauConventionnelBss = null;
        }
        #region Champs exposés en saisie de l'interface utilisateur

        [DataMember, RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        [DataMember, RentaRo_Property(Title = "Type du réseau urbain", Value = "0")] 
        public virtual E_Reseau_Urbain Reseau
        {
            get { return m_Reseau; }
            set { m_Reseau = value; }
        }        

        /// <summary>
        /// Overrides the base generator count. The setter stores any value as given and does no
        /// check against the Min of 1 in the attribute.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        [DataMember, RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod3 Id_Fou_Gen
        {
            get { return m_Id_Fou_Gen1; }
            set { m_Id_Fou_Gen1 = value; }
        }

        [DataMember, RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch
        {
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        [DataMember, RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public virtual int Idpriorite_Fr
        {
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }

        [DataMember, RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ecs 
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// The attribute gives P_Ess in kW, with a default text of 0 and a minimum of 0. The setter
        /// does not enforce that minimum.
        /// </summary>
        [RentaRo_Group("Caractéristiques")]
        [DataMember, RentaRo_Property(Title = "Puissance d'échange de la sous-station dans les conditions nominales", Unit = "kW", Value = "0", Min = "0")]
        public virtual double P_Ess
        {
            get { return m_P_Ess; }
            set { m_P_Ess = value; }
        }

        /// <summary>
        /// Selects the row of the B_ss table and the entry of the D_ss and Theta_prs tables. A
        /// value outside the four handled types makes all three getters throw.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type du réseau de chaleur", Value = "0")]
        public virtual E_Reseau_Chaleur Reseau_Chaleur
        {
            get { return m_Reseau_Chaleur; }
            set { m_Reseau_Chaleur = value; }
        }       

        /// <summary>
        /// Selects only the column of the B_ss table. D_ss and Theta_prs ignore it.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Type d'isolation du réseau de chaleur", Value = "1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau
        {
            get { return m_Isolation_Du_Reseau; }
            set { m_Isolation_Du_Reseau = value; }
        }
        #endregion



        #region Champs calculées

        /// <summary>
        /// Matches the pair (insulation class, heat network type) against all 16 supported
        /// combinations in turn and returns the matching table cell. Within each row the value
        /// rises from classe_secondaire_4_primaire_5 to classe_secondaire_1_primaire_2. For
        /// example, defaut goes from 3.5 to 4.9.
        /// </summary>
        internal double B_ss
        {
            get
            {
                // Each branch needs both enum values to match. An unexpected value of either one
                // falls through every branch to the exception.
                if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2) && (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut))
                    return mTableauConventionnelBss[0, 3];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3) && (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut))
                    return mTableauConventionnelBss[0, 2];
                
                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4) && (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut))
                    return mTableauConventionnelBss[0, 1];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5) && (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut))
                    return mTableauConventionnelBss[0, 0];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2) && (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature))
                    return mTableauConventionnelBss[1, 3];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3) && (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature))
                    return mTableauConventionnelBss[1, 2];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4) && (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature))
                    return mTableauConventionnelBss[1, 1];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5) && (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature))
                    return mTableauConventionnelBss[1, 0];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression))
                    return mTableauConventionnelBss[2, 3];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression))
                    return mTableauConventionnelBss[2, 2];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression))
                    return mTableauConventionnelBss[2, 1];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression))
                    return mTableauConventionnelBss[2, 0];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression))
                    return mTableauConventionnelBss[3, 3];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression))
                    return mTableauConventionnelBss[3, 2];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression))
                    return mTableauConventionnelBss[3, 1];

                else if ((m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5) && (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression))
                    return mTableauConventionnelBss[3, 0];

                // Reached only when no branch matched. The error names this generator and appears
                // on the first read of B_ss, not when the unsupported setting was assigned.
                throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        /// <summary>
        /// Depends only on the heat network type. It maps defaut, eau_chaude_haute_temperature,
        /// vapeur_basse_pression and vapeur_haute_pression to entries 0 to 3 of the D_ss table. For
        /// example, defaut gives 0.6.
        /// </summary>
        internal double D_ss
        {
            get
            {
                if (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut)
                    return mTableauConventionnelD_ss[0];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelD_ss[1];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelD_ss[2];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelD_ss[3];

                // Any heat network type outside the four handled ones ends here, so every read of
                // D_ss fails for such a generator.
                throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        /// <summary>
        /// Uses the same type-to-index mapping as D_ss, but reads from the Theta_prs table. For
        /// example, vapeur_basse_pression gives 110.0.
        /// </summary>
        internal double Theta_prs
        {
            get
            {
                if (m_Reseau_Chaleur == E_Reseau_Chaleur.defaut)
                    return mTableauConventionnelTheta_prs[0];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelTheta_prs[1];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelTheta_prs[2];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelTheta_prs[3];

                // As in D_ss, an unhandled heat network type throws on every read. It does not
                // fall back to a default entry.
                throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        #endregion
    }
}
