#region Using Directives

using RE2020.GARTARADecoration;
using RE2020.Core;

using System;
using System.ComponentModel;
using System.Linq;
using System.Xml.Serialization;

#endregion

namespace RE2020
{
    /// <summary>
    /// Data contract T5_SELRAREL_ERS_Data source amont <-> RT_Data_Source_Amont
    /// </summary>
    [XmlRoot("T5_SELRAREL_ERS_Source_Amont")]
    public class T5_SELRAREL_ERS_Data : IData_Source_Amont_Extension
    {
        #region Constructors

        public T5_SELRAREL_ERS_Data()
        {
            // Starts with an empty engine object so that reading ECS_EG, or serializing
            // ECS_EG_DTO, before any matrix is assigned does not dereference null.
            ecs = new T5_Eauxgrises_Moteur();
        }

        #endregion

        #region Properties

        #region Protected

        [XmlIgnore]
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        internal T5_Eauxgrises_Moteur ecs { get; set; }

        /// <summary>
        /// Only this text form goes to XML, under ECS_EG. Both ecs and the matrix are ignored by
        /// the serializer, so the greywater emitters persist only through this string. Setting it
        /// replaces ecs as a whole.
        /// </summary>
        [XmlElement("ECS_EG")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]

        public string ECS_EG_DTO
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ECS_EG); }
            set { ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        /// <summary>
        /// matrice de 0 à +infini suivant le nombre de zones écoulement d'ECS sur lesquelles les eaux grises passent.
        /// {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}
        /// </summary>
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG
        {
            // Each read builds a fresh array from ecs. Changing an element of the returned matrix
            // does not change ecs, so assign the whole matrix back instead.
            get { return ConvertEauxgrisesToDouble2DArray(ecs); }
            set { ecs = ConvertDouble2DArrayToEauxGrises(value); }
        }

        #endregion

        #region Public

        [RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }

        [RentaRo_Property(Title = "Surface d'échange de la cuve", Unit = "-", Min = "0", Max = "+infini")]
        public double S_ech { get; set; }

        [RentaRo_Property(Title = "Volume du décanteur ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_dec { get; set; }

        [RentaRo_Property(Title = "Volume de la zone échangeur ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_ech { get; set; }

        [RentaRo_Property(Title = "Volume du ballon tampon de captage ERS ", Unit = "l", Min = "0", Max = "+infini")]
        public double V_ballon_amont { get; set; }

        [RentaRo_Property(Title = "Température minimum du circuit de captage, par défaut à 1°C ", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_amont_min { get; set; }

        [RentaRo_Property(Title = "Température minimum de sortie des eaux grises, par défaut à 6°C ", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_EG_min { get; set; }

        /// <summary>
        /// Fixed answers for the source-side interface: water on the capture side and no air
        /// source. They are computed rather than stored, hence XmlIgnore.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air { get { return RT_Types_Source_Amont_Air.Sans_objet; } }
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont { get { return RT_Type_Fluide.Eau; } }
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau { get { return RT_Source_Amont_Eau.Captage; } }
        #endregion

        #endregion
        #region Methodes Static

        /// <summary>
        /// Rebuilds the engine object from the matrix, with one group per row. Columns 0 and 1 hold
        /// usage and surface, and emitters follow in blocks of 9 starting at column 2. The emitter
        /// count is (last column index - 1) / 9 in integer division, so 11 columns give 1 emitter
        /// and 20 columns give 2. A null matrix throws NullReferenceException, and zero rows give
        /// an object with no groups.
        /// </summary>
        internal static T5_Eauxgrises_Moteur ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            T5_Eauxgrises_Moteur ballon_ECS_EG = new T5_Eauxgrises_Moteur();
            // Fewer than 11 columns cannot hold the group fields plus one emitter block, so such a
            // matrix is rejected with an ArgumentException naming ECS_EG.
            if (value.GetUpperBound(1) < 10)
            {
                throw new ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG");
            }

            for (int i = 0; i <= value.GetUpperBound(0); i++)
            {
                ballon_ECS_EG.Groupe_Collection.Add(new T5_Groupe());
                // The double is truncated toward zero before the enum cast, and nothing checks
                // that the result is a defined RT_Usage member.
                ballon_ECS_EG.Groupe_Collection[i].Usage = (RT_Usage)((int)(value)[i, 0]);
                ballon_ECS_EG.Groupe_Collection[i].SHAB = value[i, 1];
                // The single surface column feeds both SHAB and SURT.
                ballon_ECS_EG.Groupe_Collection[i].SURT = value[i, 1];

                for (int c = (value.GetUpperBound(1) - 1) / 9 - 1, j = 0; j <= c; j++)
                {
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new T5_Emetteur_ECS());
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = value[i, 9 * j + 2];
                    // Column 9j+3 feeds both the integer count (truncated) and the double value on
                    // the next line.
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e = (int)value[i, 9 * j + 3];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e = value[i, 9 * j + 3];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e = (int)value[i, 9 * j + 4];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs = value[i, 9 * j + 5];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo = value[i, 9 * j + 6];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur = value[i, 9 * j + 7];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs = (E_Type_Appareil_Sanitaire)((int)value[i, 9 * j + 8]);
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util = value[i, 9 * j + 9];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV = (int)value[i, 9 * j + 10];
                }
            }
            return ballon_ECS_EG;
        }

        /// <summary>
        /// This is the inverse of the reader. Width is 2 + 9 × the largest emitter count among the
        /// groups: 1 emitter gives 11 columns and 2 give 20, which the reader maps back to the same
        /// counts.
        /// </summary>
        internal static double[,] ConvertEauxgrisesToDouble2DArray(T5_Eauxgrises_Moteur ballon_ECS_EG)
        {
            int nombredemetteur = 0;
            for (int i = 0; i < ballon_ECS_EG.Groupe_Collection.Count; i++)
            {
                if (nombredemetteur < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                {
                    nombredemetteur = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
                }
            }

            double[,] decoupeZones = new double[ballon_ECS_EG.Groupe_Collection.Count, 2 + (nombredemetteur * 9)];
            for (int i = 0; i <= decoupeZones.GetUpperBound(0); i++)
            {
                decoupeZones[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                decoupeZones[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                // This overwrites column 1, so the stored surface is SURT and SHAB is not kept
                // separately.
                decoupeZones[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;
                // With width 2 + 9n the upper bound is 9n + 1, and 9n / 9 - 1 reduces to n -
                // 1. So j visits every emitter slot of the widest group; a group with fewer
                // emitters stops at its own last one.
                for (int c = (decoupeZones.GetUpperBound(1) - 1) / 9 - 1, j = 0; j <= c; j++)
                {
                    if (j >= ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                        break;
                    decoupeZones[i, 9 * j + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    decoupeZones[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e;
                    // Column 9j+3 ends up holding nu_gr_em_e, because it is written after the
                    // integer count.
                    decoupeZones[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e;
                    decoupeZones[i, 9 * j + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e;
                    decoupeZones[i, 9 * j + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs;
                    decoupeZones[i, 9 * j + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo;
                    decoupeZones[i, 9 * j + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur;
                    decoupeZones[i, 9 * j + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs;
                    decoupeZones[i, 9 * j + 9] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util;
                    decoupeZones[i, 9 * j + 10] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV;
                }
            }
            return decoupeZones;
        }

        #endregion
    }


}
