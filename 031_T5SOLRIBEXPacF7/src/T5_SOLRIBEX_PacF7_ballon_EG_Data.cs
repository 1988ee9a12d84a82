using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Text;
using RT2012.Extensions;

using System.Xml.Serialization;
using System.Globalization;
using RentaRo;
using T5_Eaux_grises;

namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// The XmlRoot name is the element the engine's input files use; renaming it breaks loading.
    /// </summary>
    [Export(typeof(IData_Source_Amont_Extension))]


    [XmlRoot("T5_SOLRIBEX_PACF7_ballon_EG")]
    public class T5_SOLRIBEX_PacF7_ballon_EG_Data : IData_Source_Amont_Extension
    {

        [RentaRo_PropertyAttribute(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        [RentaRo_PropertyAttribute(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get { return RT_Type_Fluide.Eau; }
        }
        //interdit source amont 2

        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get { return RT_Types_Source_Amont_Air.Sans_objet; }
        }

        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return RT_Source_Amont_Eau.Autre; }
        }


        // Volume total du ballon d'ECS avant mélange EG
        [RentaRo_PropertyAttribute(Title = "Volume total du ballon d’eaux grises", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot_GW { get; set; }

        // Le coefficient de transmission thermique moyen des surfaces de paroi plancher comprise du ballon [W/(m².K)]
        [RentaRo_PropertyAttribute(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/m².K", Min = "0", Max = "+infini")]
        public double UA_s_GW { get; set; }

        /// <summary>
        /// Longueur totale du collecteur des eaux grises [m]
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Longueur totale du collecteur des eaux grises", Unit = "m", Min = "0", Max = "+infini")]
        public double L_vc_coll_e { get; set; }

        // Le coefficient de transmission thermique du collecteur eaux grises [W/(m.K)]
        [RentaRo_PropertyAttribute(Title = "Coefficient de pertes thermiques du collecteur", Unit = "m", Min = "0", Max = "+infini")]
        public double U_coll_GW { get; set; }

        /// <summary>
        /// Définition des zones
        /// </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        internal Eauxgrises ballon_ECS_EG { get; set; }



        /// <summary>
        /// Chaine de données de construction destinés au drain
        /// </summary>
        /// cf matrice code VBAF7
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("ECS_EG")]
        [Browsable(false)]
        public string ECS_EG_DTO
        {
            get
            {
                // Round-trips through ECS_EG, so serialization rebuilds the matrix from
                // ballon_ECS_EG.
                if (this.ballon_ECS_EG == null)
                {
                    return null;
                }
                return ConvertDouble2DArrayToString(this.ECS_EG);
            }
            set
            {
                this.ECS_EG = ConvertStringToDouble2DArray(value);
            }
        }
        /// <summary>
        /// Matrice de données décrivant les émetteurs ECS connectés au ballon de récupération des eaux grises
        /// </summary>
        ///cf matrice code VBAF7
        [XmlIgnore]
        [RentaRo_MatrixAttribute(IsColored = true)]
        [RentaRo_PropertyAttribute(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        public double[,] ECS_EG
        {
            get
            {
                // Computed from ballon_ECS_EG on each get; assigning rebuilds the whole
                // collection.
                return ConvertEauxgrisesToDouble2DArray(this.ballon_ECS_EG);
            }
            set
            {
                this.ballon_ECS_EG = ConvertDouble2DArrayToEauxGrises(value);
            }

        }

        /// <summary>
        /// Le volume de l'eau grise contenu dans le ballon [l]
        /// </summary>
        internal double V_z_GW { get; set; }

        /// <summary>
        /// Température des eaux grises dans le collecteur aval de la PAC [°C]
        /// </summary>
        internal double T_coll_GW { get; set; }


        /// <summary>
        /// le debit de soutirage ECS  [l/h]
        /// </summary>
        internal double V_p { get; set; }

        /// <summary>
        /// le volume des eaux grises du consommateur de chaleur [l]
        /// </summary>
        internal double V_c_GW { get; set; }


        /// <summary>
        /// le volume des eaux grises alimentée par le ballon [l]
        /// </summary>
        internal double V_p_GW { get; set; }

        /// <summary>
        ///  la température EGutile dans la conduite de réutilisation des eau grises par la PAC [°C]
        /// </summary>
        internal double T_c_GW { get; set; }


        /// <summary>
        /// le coeff utile du ballon EG [W/K]
        /// </summary>
        internal double UA_s_util_GW { get; set; }

        /// <summary>
        /// la déperdition thermique du ball EG [wh]
        /// </summary>
        internal double Pe_z_GW { get; set; }

        /// <summary>
        /// température moyenne stockage des eau grises [°C]
        /// </summary>
        internal double T_z_GW { get; set; }

        /// <summary>
        /// Variables intermédiaires de calculs pour les Eauxgrises [m3]
        /// </summary>
        internal double V_c_1 { get; set; }
        internal double V_c_2 { get; set; }



        // coefficient du récupérateur pour les eaux grises
        internal double N_PHX { get; set; }


        /// <summary>
        /// Méthode de conversion de tableau en collections
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        Eauxgrises ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            // Matrix layout: column 0 usage, column 1 area, then blocks of eight per emitter
            // starting at column 2.
            Eauxgrises toRet = new Eauxgrises();


            // At least ten columns, one full emitter block, are required.
            if (value.GetUpperBound(1) < 9) // Si il n'y a pas assez d'information connectées sur les eaux grises
            {
                throw new ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG");
            }

            for (int i = 0; i <= value.GetUpperBound(0); i++)
            {
                toRet.Groupe_Collection.Add(new groupe());
                toRet.Groupe_Collection[i].Usage = (Eauxgrises.E_Usage_zone)(int)value[i, 0];    // Type d'usage Résidentiels ou non
                toRet.Groupe_Collection[i].SHAB = value[i, 1];//Surface Utile du groupe
                toRet.Groupe_Collection[i].SURT = value[i, 1];




                // Emitter count is (last index - 1) / 8, e.g. 18 columns gives (17-1)/8 = 2
                // emitters.
                for (int k = ((value.GetUpperBound(1) - 1) / 8) - 1, a = 0; a <= k; a++)
                {
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new emetteur_ECS());
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].Rat_em_e = value[i, 8 * a + 2];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].nb_lgt_gr_em_e = (int)value[i, 8 * a + 3];
                    // Column 3 feeds both the integer count and the double nu value.
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].nu_gr_em_e = value[i, 8 * a + 3];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].id_corr_em_e = (int)value[i, 8 * a + 4];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_melangeurs = value[i, 8 * a + 5];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_mitigeur_thermo = value[i, 8 * a + 6];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_temporisateur = value[i, 8 * a + 7];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].app_ecs = (Eauxgrises.E_Type_Appareil_San)(int)value[i, 8 * a + 8];
                    toRet.Groupe_Collection[i].Emetteur_ECS_Collection[a].corr_util = value[i, 8 * a + 9];
                }
            }

            return toRet;
        }



        /// <summary>
        /// Méthode de conversion de collections en tableau
        /// </summary>
        /// <param name="ballon_ECS_EG"></param>
        /// <returns></returns>
        private double[,] ConvertEauxgrisesToDouble2DArray(Eauxgrises ballon_ECS_EG)
        {
            int nombreEmetteurMax = 0;
            for (int i = 0; i < ballon_ECS_EG.Groupe_Collection.Count; i++)
            {
                if (nombreEmetteurMax < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                {
                    nombreEmetteurMax = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count;

                }
            }




            // Rows are padded to the largest emitter count; groups with fewer emitters leave
            // their remaining columns at zero.
            double[,] toRet = new double[ballon_ECS_EG.Groupe_Collection.Count, 2 + (nombreEmetteurMax * 8)];

            for (int i = 0; i <= toRet.GetUpperBound(0); i++)
            {
                toRet[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                toRet[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                // Column 1 ends up holding SURT, which overwrites SHAB.
                toRet[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;



                for (int j = ((toRet.GetUpperBound(1) - 1) / 8) - 1, a = 0; a <= j && a < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count; a++)
                {
                    toRet[i, 8 * a + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].Rat_em_e;
                    toRet[i, 8 * a + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].nb_lgt_gr_em_e;
                    toRet[i, 8 * a + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].nu_gr_em_e;
                    toRet[i, 8 * a + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].id_corr_em_e;
                    toRet[i, 8 * a + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_melangeurs;
                    toRet[i, 8 * a + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_mitigeur_thermo;
                    toRet[i, 8 * a + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].part_em_e_temporisateur;
                    toRet[i, 8 * a + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].app_ecs;
                    toRet[i, 8 * a + 9] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[a].corr_util;
                }

            }
            return toRet;
        }

        #region iridiums de conversion totaux

        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are separated by ';' and values by spaces; ragged rows are padded with zeros to
            // the widest row.
            var tempColoumn = anArray.Split(';');

            var temp = new List<string[]>();
            foreach (var eachColoumn in tempColoumn)
            {
                temp.Add(eachColoumn.Split(new char[]
                    {
                        ' '
                    }, StringSplitOptions.RemoveEmptyEntries));
            }

            var ColumnCount = temp.Select(column => column.Count()).Max();

            var toRet = new double[tempColoumn.Count(), ColumnCount];
            {
                var i = 0;
                foreach (var eachColoumn in temp)
                {
                    var j = 0;
                    foreach (var eachValue in eachColoumn)
                    {
                        // Commas are turned into dots so decimal commas parse under the invariant
                        // culture.
                        toRet[i, j] = Double.Parse(eachValue.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                        j++;
                    }
                    i++;
                }

                return toRet;
            }
        }

        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            var toRet = new StringBuilder();

            for (var j = 0; j <= anArray.GetUpperBound(0); j++)
            {
                for (var i = 0; i <= anArray.GetUpperBound(1); i++)
                {
                    toRet.Append(anArray[j, i].ToString(CultureInfo.InvariantCulture) + " ");
                }
                toRet.Append(";");
            }
            // Drops the final space and ';'; an empty array makes the length negative and throws.
            toRet = toRet.Remove(toRet.Length - 2, 2);

            return toRet.ToString();
        }
    }
    #endregion


}
