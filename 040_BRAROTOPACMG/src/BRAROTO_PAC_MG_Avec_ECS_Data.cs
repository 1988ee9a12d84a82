/*
 * Holds the input data of a generator with indirect ECS production and turns it into the two
 * efficiency matrices that Production_Indirecte_ECS interpolates each time it is called. It
 * extends BRAROTO_PAC_MG_Sans_ECS_Data with fixed temperature limits and a pump power. For heating
 * and for cooling mode it adds a status, a user matrix and a pivot value, and the matrices reach
 * XML only through string shadow properties. At initialisation the engine calls
 * Create_Matrice_Eff_ECS_ch and then Create_Matrice_Eff_ECS_fr, and each hands back by ref the row
 * and column temperature grids and a filled matrix. Each method either checks and discounts the
 * user matrix or builds a single pivot cell from defaults, then fills every remaining zero cell
 * from the pivot by fixed ratios.
 */
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RentaRo;
using System.ComponentModel;

namespace BRAROTO_PAC_MG
{
    /// <summary>
    /// The MEF export lets a composition container find this class through
    /// IData_Source_Ballon_Base_Extension, and XmlRoot fixes the element name used when an instance
    /// is serialized.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("BRAROTO_PAC_MG_Avec_ECS")]
    public class BRAROTO_PAC_MG_Avec_ECS_Data : BRAROTO_PAC_MG_Sans_ECS_Data, IData_Source_Ballon_Base_Extension
                                                   
    {
        #region Propriétés

        /// <summary>
        /// Helper created once in the constructor and used only by the two matrix builders when the
        /// user supplies a matrix (status 1), to fetch the expected temperature grids and check
        /// unused cells.
        /// </summary>
        private Outils_Prepro_Generateur outilPrePro;

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Returns a constant whatever the state, and having no setter it is never written by
            // XmlSerializer.
            get { return (RT_Types_Fonctionnements_Generateur)6; }
        }

        #endregion

        #region Constructeur/Destructeur
        public BRAROTO_PAC_MG_Avec_ECS_Data()
            : base()
        {
            // Must have run before either Create_Matrice_Eff_ECS method is called with status 1,
            // because that path dereferences this helper.
            this.outilPrePro = new Outils_Prepro_Generateur();
        }

        ~BRAROTO_PAC_MG_Avec_ECS_Data()
        {
        }
        #endregion

      
        #region Caractéristiques ECS indirect

        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                // Constant 1 with no setter, and XmlIgnore keeps it out of saved files, so the
                // attribute's Min and Value only describe it in the editor.
                return 1;
            }
        }

        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "55,0", Min = "0")]
        public double Taval_ecs_nom
        {
            get
            {
                // Nominal outlet temperature used with Tecs_max by Limitation_Ech, which returns 0
                // above Tecs_max - 5 = 70 and otherwise (75 - Taval) / (75 - 55) capped at 1. So
                // Taval 65 gives 0.5, and anything at or below 55 gives 1.
                return 55;
            }
        }

        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Température maximale de production indirecte ECS (température de sortie moteur)", Value = "75,0", Min = "0")]        
        public double Tecs_max
        {
            get
            {
                // Upper limit read by Limitation_Ech, and together with Taval_ecs_nom it sets the
                // 20-degree band over which the limitation factor falls from 1.
                return 75;
            }
        }

        /// <summary>
        /// Consommation_Pompe_ECS returns this as the pump draw whenever the supplied heat is
        /// positive, whatever its amount, and returns zero otherwise.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS", Unit = "W", Value = "50,0", Min = "0")]
        [RentaRo_GroupAttribute("Production indirecte d'ECS")]
        public double Ppompe_ECS { get; set; }

        /// <summary>
        /// Cast to int and passed as Statut_Donnee to Create_Matrice_Eff_ECS_ch. Value 1 uses the
        /// Eff_ECS_Ch matrix and 0 builds from the pivot, while any other value leaves the matrix
        /// all zero.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)", Min = "0", Max = "1", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch { get; set; }
                        
        /// <summary>
        /// XmlSerializer cannot write a two-dimensional array, so this is ignored and saved through
        /// Eff_ECS_Ch_DTO instead. For status 1 it must be 5 rows by 5 columns.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des efficacités de production d'ECS indirecte en mode chauffage", Unit = "-", Value = "0", Min = "0", Max = "1")]
        [XmlIgnore]
        [RentaRo_MatrixAttribute(IsColored = true)]
        public double[,] Eff_ECS_Ch { get; set; }

        [XmlElement(ElementName = "Eff_ECS_Ch")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Eff_ECS_Ch_DTO
        {
            // Getter and setter convert between the matrix and its string form through the shared
            // Outils_Data instance. The property is hidden from property grids and IntelliSense
            // because it exists only for XML.
            get { return (Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Eff_ECS_Ch)); }
            set { Eff_ECS_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Cast to int as Statut_Eff_ECS_Pivot, and only the value 1 makes Eff_ECS_pivot_ch count,
        /// in which case it must be non-zero. Any other value makes the pivot 0.8 times the maximum
        /// passed by the caller.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot Eff_ECS_pivot en chauffage", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Eff_ECS_pivot_ch { get; set; }

        /// <summary>
        /// Used only when Statut_Prod_ECS_ch is 0 and the pivot status is 1. The pivot then becomes
        /// min(0.8 × this, 0.15) with the heating maximum, so 0.25 gives 0.15 and 0.1 gives 0.08.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_ch { get; set; }

        /// <summary>
        /// Same role as Statut_Prod_ECS_ch, but for Create_Matrice_Eff_ECS_fr, whose user matrix
        /// must be 4 rows by 5 columns.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)", Min = "0", Max = "1", Value = "0")]
        public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr { get; set; }

        /// <summary>
        /// Cooling counterpart of Eff_ECS_Ch, saved as a string through Eff_ECS_Fr_DTO.
        /// </summary>
        [RentaRo_MatrixAttribute(IsColored = true)]
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Matrice des efficacités de production d'ECS indirecte en mode refroidissement", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double[,] Eff_ECS_Fr { get; set; }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement(ElementName = "Eff_ECS_Fr")]
        public string Eff_ECS_Fr_DTO
        {
            get { return (Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Eff_ECS_Fr)); }
            set { Eff_ECS_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot Eff_ECS_pivot en mode refroidissement", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Eff_ECS_pivot_fr { get; set; }

        /// <summary>
        /// Cooling pivot input: with the 0.5 maximum passed for cooling, a value of 0.5 gives
        /// min(0.4, 0.5) = 0.4.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Max = "1")]
        public double Eff_ECS_pivot_fr { get; set; }

        #endregion

        #region Méthodes de calcul

        /*Méthode utilisée pour calculer les matrices de performance ECS indirect*/
        /*Si statut de la pac = 1, on utilise les valeurs de performance de l'utilisateur, pour avoir les matrices*/
        /*Si statut de la pac = 0, on utilise les valeurs par défaut du decret, pour avoir les matrices*/
        public void Create_Matrice_Eff_ECS_ch(string Name, int Statut_Donnee, int Statut_Eff_ECS_Pivot, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Val_Eff_ECS,
                                            double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul)
        {
            // Row 3 and column 3 of the 5×5 heating matrix hold the pivot, which is downstream 20
            // and upstream 7 in the grids below.
            const int Ligne_Eff_ECS_pivot = 3;
            const int Col_Eff_ECS_pivot = 3;

            //Ratios entre valeurs issus du tableau de calcul et valeurs pivot
            const double RATE_R1_R2 = 0;
            // With these ratios, empty cells of columns 3 and 4 take the pivot value, while empty
            // cells of columns 0, 1 and 2 stay at zero because their ratios are 0.
            const double RATE_R2_R3 = 1;
            const double RATE_R4_R5 = 1;
            const double RATE_R3_C1 = 0;
            const double RATE_R3_C2 = 0;
            const double RATE_R3_C4 = 1;
            const double RATE_R3_C5 = 1;
            const double RATE_R3_C6 = 1;

            // Both grids are reassigned through ref, so the caller's arrays become the
            // interpolation axes: rows follow Val_Temp_Aval and columns follow Val_Temp_Amont.
            Val_Temp_Amont = new double[5] { -15, -7, 5, 7, 20 };
            Val_Temp_Aval = new double[5] { 5, 10, 15, 20, 25 };

            int nb_Col = Val_Temp_Amont.Length;
            int nb_Lign = Val_Temp_Aval.Length;

            // A fresh all-zero matrix, in which zero marks a cell as empty, and that is what the
            // fill steps below test for.
            Matrice_Eff_ECS = new double[nb_Lign, nb_Col];

            // Dimensions are checked before the pivot cell is read, so a smaller user matrix gets
            // the explanatory exception rather than an index error.
            if (Statut_Donnee == 1)
            {
                if (Val_Eff_ECS.GetLength(0) != nb_Lign)//LIGNE
                    throw new Exception("La matrice des performances doit avoir " + nb_Lign + " lignes pour cette machine. ");

                if (Val_Eff_ECS.GetLength(1) != nb_Col)//COLONNE
                    throw new Exception("La matrice des performances doit avoir " + nb_Col + " colonnes pour cette machine. ");
            }

            if(Statut_Donnee == 1)
            {
                if(Val_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] == 0)
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice Eff_ECS est nulle");

                //Récupération des données de travail
                double[] Val_Temps_Air_Ext_Recycle_Ballon = outilPrePro.extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
                double[] Val_Temps_Ext_Recycle_Ballon = outilPrePro.extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);

                // Validation runs against the fixed grid before its second upstream value is
                // overwritten just below.
                if (!outilPrePro.checkValeursDefauts(Val_Eff_ECS, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Air_Ext_Recycle_Ballon, Val_Temps_Ext_Recycle_Ballon))
                    throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Eff_ECS en dehors de celles nécessaires ne sont pas nulles");

                // Only the user-matrix path replaces the second upstream temperature with
                // aTheta_am_moteur_seul, while the default path keeps -7 there.
                Val_Temp_Amont[1] = aTheta_am_moteur_seul;

                // Each COR cell marks the matching value as certified (1, copied) or justified (2,
                // reduced by 10 %), so a justified 0.4 becomes 0.36. Any other code, including 0,
                // throws.
                for(int i = 0; i < COR.GetLength(0); i++)
                {
                    for(int j = 0; j < COR.GetLength(1); j++)
                    {
                        if(COR[i, j] == 1.0)
                            Matrice_Eff_ECS[i, j] = Val_Eff_ECS[i, j];
                        else if(COR[i, j] == 2.0)
                            Matrice_Eff_ECS[i, j] = Val_Eff_ECS[i, j] * 0.9;
                        else
                            throw new Exception("La matrice COR admet seulement 1 (certifié) ou 2 (justifié) comme choix possible.");
                    }
                }

            }
            else if (Statut_Donnee == 0)
            {
                // Without a user matrix only the pivot cell is set: with the heating maximum of
                // 0.15 the default is 0.8 × 0.15 = 0.12, and 0.8 times a declared pivot is capped
                // at that maximum.
                if (Statut_Eff_ECS_Pivot == 1)
                {
                    if (Eff_ECS_pivot == 0)
                        throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice Eff_ECS est nulle");
 
                    Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max);
                }
                else
                    Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] = 0.8 * Eff_ECS_util_max;//cas par défaut
            }

            //traitement de la 4ème colonne, la valeur pivot a été calculée ou affectée par l'utilisateur
            //Pour la suite on affecte les autres valeurs
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C6;
            // Fill steps only touch cells still at zero, so non-zero user values survive, but a
            // user value of exactly zero counts as empty and is overwritten.
            if (Matrice_Eff_ECS[1, 3] == 0) Matrice_Eff_ECS[1, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C5;
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R2_R3;
            if (Matrice_Eff_ECS[4, 3] == 0) Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C4;



            // Columns are derived from column 3 within each row, and column 0 last from column 1.
            // So the default heating case ends with 0.12 in columns 3 and 4 of every row and zeros
            // elsewhere.
            for (int i = 0; i < nb_Lign; i++)
            {
                //traitement de la 2ème colonne
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, 3] * RATE_R3_C2;

                //traitement de la 3ème colonne
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, 3] * RATE_R3_C1;

                //traitement de la 5ème colonne
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, 3] * RATE_R4_R5;

                //traitement de la 1ère colonne
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * RATE_R1_R2;
            }
        }
        /*Méthode utilisée pour calculer les matrices de performance ECS indirect*/
        /*Si statut de la pac = 1, on utilise les valeurs de performance de l'utilisateur, pour avoir les matrices*/
        /*Si statut de la pac = 0, on utilise les valeurs par défaut du decret, pour avoir les matrices*/
        public void Create_Matrice_Eff_ECS_fr(string Name, int Statut_Donnee, int Statut_Eff_ECS_Pivot, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Val_Eff_ECS,
                                            double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // The cooling pivot sits at row 1, column 3, which is downstream 27 and upstream 35.
            const int Ligne_Eff_ECS_pivot = 1;
            const int Col_Eff_ECS_pivot = 3;

            //Ratios entre valeurs issus du tableau de calcul et valeurs pivot
            const double RATE_R1_R2 = 1;
            // All cooling ratios are 1, so every empty cell ends up equal to the pivot or to the
            // column 3 value of its own row.
            const double RATE_R2_R3 = 1;
            const double RATE_R3_R4 = 1;
            const double RATE_R3_C2 = 1;
            const double RATE_R3_C1 = 1;
            const double RATE_R3_C4 = 1;
            const double RATE_R3_C5 = 1;

            // Four downstream rows and five upstream columns give a 4×5 matrix, and unlike
            // heating, no grid value is replaced afterwards.
            Val_Temp_Amont = new double[5] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[4] { 22, 27, 32, 37 };

            int nb_Col = Val_Temp_Amont.Length;
            int nb_Lign = Val_Temp_Aval.Length;

            Matrice_Eff_ECS = new double[nb_Lign, nb_Col];

            // Same dimension check as in heating, here against 4 rows and 5 columns.
            if (Statut_Donnee == 1)
            {
                if (Val_Eff_ECS.GetLength(0) != nb_Lign)//LIGNE
                    throw new Exception("La matrice des performances doit avoir " + nb_Lign + " lignes pour cette machine. ");

                if (Val_Eff_ECS.GetLength(1) != nb_Col)//COLONNE
                    throw new Exception("La matrice des performances doit avoir " + nb_Col + " colonnes pour cette machine. ");
            }

            if(Statut_Donnee == 1)
            {
                if (Val_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] == 0)
                    throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice Eff_ECS est nulle");

                //Récupération des données de travail
                double[] Val_Temps_Air_Ext_Recycle_Ballon = outilPrePro.extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
                double[] Val_Temps_Ext_Recycle_Ballon = outilPrePro.extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);

                if(!outilPrePro.checkValeursDefauts(Val_Eff_ECS, Val_Temp_Aval, Val_Temp_Amont, Val_Temps_Air_Ext_Recycle_Ballon, Val_Temps_Ext_Recycle_Ballon))
                        throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Eff_ECS en dehors de celles nécessaires ne sont pas nulles");

                // As in heating, certified cells are copied and justified ones reduced by 10 %,
                // and COR may hold only 1 or 2.
                for(int i = 0; i < COR.GetLength(0); i++)
                {
                    for(int j = 0; j < COR.GetLength(1); j++)
                    {
                        if(COR[i, j] == 1.0)
                            Matrice_Eff_ECS[i, j] = Val_Eff_ECS[i, j];
                        else if(COR[i, j] == 2.0)
                            Matrice_Eff_ECS[i, j] = Val_Eff_ECS[i, j] * 0.9;
                        else
                            throw new Exception("La matrice COR admet seulement 1 (certifié) ou 2 (justifié) comme choix possible.");
                    }

                }


            }
            else if (Statut_Donnee == 0)
            {
                // The default cooling pivot is 0.8 × 0.5 = 0.4 with the cooling maximum, and after
                // the fill below every cell of the matrix equals 0.4.
                if (Statut_Eff_ECS_Pivot == 1)
                {
                    if (Eff_ECS_pivot == 0)
                        throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice Eff_ECS est nulle");

                    Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max);
                }
                else
                    Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] = 0.8 * Eff_ECS_util_max;//cas par défaut
            }

            //traitement de la 4ème colonne, la valeur pivot a été calculée ou affectée par l'utilisateur
            //Pour la suite on affecte les autres valeurs
            if (Matrice_Eff_ECS[0, 3] == 0) Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C5;
            // Besides the pivot row, column 3 needs only rows 0, 2 and 3, because this matrix has
            // four rows.
            if (Matrice_Eff_ECS[2, 3] == 0) Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C4;
            if (Matrice_Eff_ECS[3, 3] == 0) Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[Ligne_Eff_ECS_pivot, Col_Eff_ECS_pivot] * RATE_R3_C1;



            // Column 0 is derived last, from column 1, which is set just above in the same pass.
            for (int i = 0; i < nb_Lign; i++)
            {
                //traitement de la 2ème colonne
                if (Matrice_Eff_ECS[i, 1] == 0) Matrice_Eff_ECS[i, 1] = Matrice_Eff_ECS[i, 3] * RATE_R3_C2;

                //traitement de la 3ème colonne
                if (Matrice_Eff_ECS[i, 2] == 0) Matrice_Eff_ECS[i, 2] = Matrice_Eff_ECS[i, 3] * RATE_R2_R3;

                //traitement de la 5ème colonne
                if (Matrice_Eff_ECS[i, 4] == 0) Matrice_Eff_ECS[i, 4] = Matrice_Eff_ECS[i, 3] * RATE_R3_R4;

                //traitement de la 1ère colonne
                if (Matrice_Eff_ECS[i, 0] == 0) Matrice_Eff_ECS[i, 0] = Matrice_Eff_ECS[i, 1] * RATE_R1_R2;
            }
        }

        #endregion
    }
}
