/*
 * Holds the inputs of a supply-network substation and turns two of its enum choices into
 * conventional coefficients. The public properties read and write protected fields. The internal
 * getters B_ss, D_ss and Theta_prs read m_Reseau_Chaleur and m_Isolation_Du_Reseau directly and
 * use them to index three fixed tables, which each instance allocates for itself. B_ss uses both
 * choices as row and column of a 4 by 4 table, while D_ss and Theta_prs index a four-entry array
 * by network kind alone; each getter throws InputDataException when the stored choices match none
 * of its branches. PointPivot is a separate small holder declared in the same file.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    //Provient de RT_Data_Gen_Reseau

    [ClassInterface(ClassInterfaceType.AutoDual),
    ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Reseau_Fourniture"), 
    DataContract, KnownType(typeof(RT_Data_Generateur_Reseau_Fourniture)), XmlRoot("Generateur_Reseau_Fourniture")]
    public class RT_Data_Generateur_Reseau_Fourniture : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region "Objets Underlying"
        /// <summary>
        /// Backing for the Rdim override; its setter stores any int despite the Min of 1 in the
        /// attribute.
        /// </summary>
        protected int m_Rdim;
        //Provient de RT_Data_Gen_Reseau
        protected E_Reseau_Urbain m_Reseau;
        /// <summary>
        /// The coefficient getters below read this field and m_Reseau_Chaleur directly, so an
        /// override of Isolation_Du_Reseau or Reseau_Chaleur affects B_ss, D_ss and Theta_prs only
        /// if it still writes these fields.
        /// </summary>
        protected E_Isolation_Reseau_Urbain m_Isolation_Du_Reseau;
        protected E_Reseau_Chaleur m_Reseau_Chaleur;
        /// <summary>
        /// Holds the value exposed as Id_Fou_Gen; the trailing 1 in the field name does not appear
        /// on the property.
        /// </summary>
        protected E_Id_FouGen_Mod3 m_Id_Fou_Gen1;

        protected double m_P_Ess;

        protected int m_Idpriorite_Ch;

        /// <summary>
        /// Among the instantaneous generator types in this folder, only this one has a cooling
        /// priority.
        /// </summary>
        protected int m_Idpriorite_Fr;

        protected int m_Idpriorite_Ecs;
        #endregion
        #region "Constructeurs"
        public RT_Data_Generateur_Reseau_Fourniture() { }
        ~RT_Data_Generateur_Reseau_Fourniture() { mTableauConventionnelBss = null; }
        #endregion

        #region "Valeurs Getter/Setter"

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type du réseau urbain", Value = "0")]
        public virtual E_Reseau_Urbain Reseau { get { return m_Reseau; } set { m_Reseau = value; } }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get { return m_Rdim; } set { m_Rdim = value; } }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod3 Id_Fou_Gen { get { return m_Id_Fou_Gen1; } set { m_Id_Fou_Gen1 = value; } }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }
        
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public virtual int Idpriorite_Fr { get { return m_Idpriorite_Fr; } set { m_Idpriorite_Fr = value; } }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ecs { get { return m_Idpriorite_Ecs; } set { m_Idpriorite_Ecs = value; } }
        #endregion

        #region "spécifique pour les réseaux"
        //Caractéristiques
        [RentaRo_Group("Caractéristiques"), DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Puissance d'échange de la sous-station dans les conditions nominales", Unit = "kW", Value = "0", Min = "0")]
        public virtual double P_Ess { get { return m_P_Ess; } set { m_P_Ess = value; } }

        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type du réseau de chaleur", Value = "0")]
        public virtual E_Reseau_Chaleur Reseau_Chaleur { get { return m_Reseau_Chaleur; } set { m_Reseau_Chaleur = value; } }

        /// <summary>
        /// Its default text is 1, while the other enum properties here default to 0; whatever value
        /// it holds must be one of the four classes tested in B_ss, or that getter throws.
        /// </summary>
        [DataMemberAttribute, RentaRo_PropertyAttribute(Title = "Type d'isolation du réseau de chaleur", Value = "1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau { get { return m_Isolation_Du_Reseau; } set { m_Isolation_Du_Reseau = value; } }

        /// <summary>
        /// Rows follow the network kind in the order eau_chaude_basse_temperature,
        /// eau_chaude_haute_temperature, vapeur_basse_pression, vapeur_haute_pression; columns
        /// follow the insulation class from classe_secondaire_1_primaire_2 to
        /// classe_secondaire_4_primaire_5. Values rise along each row and fall down each column.
        /// </summary>
        double[,] mTableauConventionnelBss = new double[,] { { 3.5, 4.0, 4.4, 4.9 }, { 3.1, 3.5, 3.9, 4.3 }, { 2.8, 3.2, 3.5, 3.9 }, { 2.5, 3.0, 3.3, 3.7 } };
        /// <summary>
        /// Indexed by network kind in the same order as the rows of the B_ss table; the D_ss array
        /// on the next line uses that order too.
        /// </summary>
        double[] mTableauConventionnelTheta_prs = new double[] { 105, 150, 110, 180 };
        double[] mTableauConventionnelD_ss = new double[] { 0.6, 0.4, 0.5, 0.4 };

        /// <summary>
        /// Picks the table cell from the stored insulation class and network kind through sixteen
        /// explicit branches: for example, eau_chaude_haute_temperature with
        /// classe_secondaire_3_primaire_4 selects row 1, column 2 and returns 3.9, and
        /// vapeur_haute_pression with classe_secondaire_1_primaire_2 returns 2.5.
        /// </summary>
        internal double B_ss
        {
            get
            {
                // The first four branches cover eau_chaude_basse_temperature, from the highest
                // insulation class down to the lowest, and each later group of four repeats that
                // pattern for the next network kind.
                if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelBss[0, 3];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelBss[0, 2];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelBss[0, 1];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelBss[0, 0];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelBss[1, 3];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelBss[1, 2];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelBss[1, 1];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2 && m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelBss[1, 0];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelBss[2, 3];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelBss[2, 2];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelBss[2, 1];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelBss[2, 0];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_4_primaire_5 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelBss[3, 3];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_3_primaire_4 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelBss[3, 2];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_2_primaire_3 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelBss[3, 1];
                else if (m_Isolation_Du_Reseau == E_Isolation_Reseau_Urbain.classe_secondaire_1_primaire_2 && m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelBss[3, 0];
                else
                    throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        /// <summary>
        /// Permet de calculer la différence de température des secondaires du réseau de chaleur
        /// </summary>
        /// <returns>Différence de température des secondaires du réseau de chaleur</returns>
        internal double D_ss
        {
            get
            {
                // Depends only on the network kind: vapeur_basse_pression maps to index 2 and
                // returns 0.5, and eau_chaude_haute_temperature returns 0.4.
                if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelD_ss[0];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelD_ss[1];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelD_ss[2];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelD_ss[3];
                else
                    throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        internal double Theta_prs
        {
            get
            {
                // Uses the same four-way choice as D_ss: vapeur_basse_pression returns 110 and
                // eau_chaude_haute_temperature returns 150.
                if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_basse_temperature)
                    return mTableauConventionnelTheta_prs[0];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.eau_chaude_haute_temperature)
                    return mTableauConventionnelTheta_prs[1];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_basse_pression)
                    return mTableauConventionnelTheta_prs[2];
                else if (m_Reseau_Chaleur == E_Reseau_Chaleur.vapeur_haute_pression)
                    return mTableauConventionnelTheta_prs[3];
                else
                    throw new InputDataException("Les valeurs que vous avez rentrées ne sont pas supportées.", this);
            }
        }

        #endregion
    }

    /// <summary>
    /// Plain holder of two integer positions, PosAmont and PosAval, each paired with a temperature;
    /// it has no logic and no serialization attributes of its own.
    /// </summary>
    public class PointPivot
    {
        public int PosAmont { get; set; }
        public int PosAval { get; set; }
        public double ThetaAmont { get; set; }
        public double ThetaAval { get; set; }
    }
}
