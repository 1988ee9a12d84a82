/*
 * Holds a greywater (eaux grises) recovery source and converts its ECS emitter groups between an
 * object model and a flat matrix. MEF finds it through its IData_Source_Amont_Extension export,
 * and XmlSerializer saves the scalar volumes, area and temperatures plus one ECS_EG text element.
 * On save, ECS_EG_DTO turns ecs into a double matrix through ConvertEauxgrisesToDouble2DArray,
 * then into text through Outils_Data. On load the text goes back to a matrix, and the ECS_EG
 * setter rebuilds ecs with ConvertDouble2DArrayToEauxGrises. The source type, upstream fluid and
 * water source are fixed in their getters and not saved.
 */
using RentaRo;
using System;
using System.ComponentModel;
using System.Linq;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RE2020.Extensions;
using RE2020.Entree.AJU;
using RE2020.Entree.Emi;

namespace RE2020.Entree.Gen
{
    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRoot ("T5_SELRAREL_ERS_Source_Amont")]
    public class T5_SELRAREL_ERS_Data : 
        IData_Source_Amont_Extension
    {
        public T5_SELRAREL_ERS_Data()
        {            
            // Gives ecs a model from the start, so ECS_EG can be read before any matrix is
            // assigned.
            ecs =  new T5_Eauxgrises_Moteur();
        }

        /// <summary>
        /// Internal and XmlIgnore, so the model itself is never serialized; it is saved only
        /// through ECS_EG_DTO.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Définition des zones sur laquelle les eaux grises sont récupérées.", Unit = "-", Min = "0", Max = "+infini")]
        internal T5_Eauxgrises_Moteur ecs { get; set; }

        /// <summary>
        /// Its getter runs both conversions on every save, and its setter replaces ecs on load. A
        /// matrix of fewer than 11 columns read from the file therefore raises the
        /// ArgumentException from ConvertDouble2DArrayToEauxGrises. Browsable and EditorBrowsable
        /// hide it from property grids and code completion.
        /// </summary>
        [XmlElement("ECS_EG")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ECS_EG_DTO
        {
            get
            {
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(this.ECS_EG);
            }
            set
            {
                this.ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Each read builds a new array from ecs, so editing one element of the returned array
        /// leaves ecs unchanged; assign the whole array back to apply changes.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] ECS_EG
        {
            get
            {
                return ConvertEauxgrisesToDouble2DArray(this.ecs);
            }
            set
            {
                // Replaces ecs with a freshly built model; any reference to the previous ecs no
                // longer follows this object.
                this.ecs = ConvertDouble2DArrayToEauxGrises(value);
            }
        }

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

        /// <summary>
        /// Like Theta_EG_min, starts at 0 on a new instance; this class assigns no other value.
        /// </summary>
        [RentaRo_Property(Title = "Température minimum du circuit de captage, par défaut à 1°C ", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_amont_min { get; set; }

        [RentaRo_Property(Title = "Température minimum de sortie des eaux grises, par défaut à 6°C ", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_EG_min { get; set; }

        #region IRT_Data_Source_Amont_Base

        /// <summary>
        /// The three upstream-source properties are get-only constants marked XmlIgnore, so they
        /// are neither saved nor settable.
        /// </summary>
        [XmlIgnore()]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get
            {
                return RT_Types_Source_Amont_Air.CaptageERS;
            }
        }

        [XmlIgnore()]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get
            {
                return RT_Type_Fluide.FluideCalo;
            }
        }

        [XmlIgnore()]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get
            {
                return RT_Source_Amont_Eau.Eau_EGout;
            }
        }

        #endregion

        #region Méthodes statiques

        /// <summary>
        /// Each row is one group. Column 0 holds the usage code, column 1 the area, and emitter j
        /// starts at column 9 * j + 2.
        /// </summary>
        internal static T5_Eauxgrises_Moteur ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            // A new model is built on every call, adding one group per row, top to bottom; a
            // matrix with 0 rows but at least 11 columns adds no groups.
            T5_Eauxgrises_Moteur _eauxgrises = new T5_Eauxgrises_Moteur();

            // A null array throws NullReferenceException here. An array with fewer than 11 columns
            // is rejected with an ArgumentException naming ECS_EG.
            if (value.GetUpperBound(1) < 10)
            {
                throw new ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", nameof(ECS_EG));
            }

            for (int i = 0; i <= value.GetUpperBound(0); i++)
            {
                _eauxgrises.Groupe_Collection.Add(new T5_Groupe());

                // The cast truncates toward zero, so 2.7 becomes usage code 2; column 1 feeds both
                // SHAB and SURT.
                _eauxgrises.Groupe_Collection[i].Usage = (RT_Usage)value[i, 0];
                _eauxgrises.Groupe_Collection[i].SHAB = value[i, 1];
                _eauxgrises.Groupe_Collection[i].SURT = value[i, 1];

                // Every row gets the same emitter count, taken from the column count. For example,
                // 20 columns give an upper bound of 19, and (19 - 1) / 9 = 2 emitters.
                int _nb_emetteurs = (value.GetUpperBound(1) - 1) / 9; // 9 caractéristiques par émetteur (-1 car emetteur obligatoire)
                // Columns past the last full block of nine are ignored: 15 columns give an upper
                // bound of 14 and (14 - 1) / 9 = 1 emitter, so columns 11 to 14 are not read.
                for (int j = 0; j <= _nb_emetteurs - 1; j++)
                {
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new T5_Emetteur_ECS());
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = value[i, 9 * j + 2];
                    // Column 9j+3 fills two fields: nb_lgt_gr_em_e gets its integer part (4.6
                    // gives 4) and nu_gr_em_e the full value.
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e = (int)value[i, 9 * j + 3];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e = value[i, 9 * j + 3];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e = (int)value[i, 9 * j + 4];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs = value[i, 9 * j + 5];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo = value[i, 9 * j + 6];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur = value[i, 9 * j + 7];
                    // app_ecs and Is_LL_LV are read through casts that drop any fractional part.
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs = (E_Type_Appareil_Sanitaire)value[i, 9 * j + 8];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util = value[i, 9 * j + 9];
                    _eauxgrises.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV = (int)value[i, 9 * j + 10];
                }

            }


            return _eauxgrises;
        }

        internal static double[,] ConvertEauxgrisesToDouble2DArray(T5_Eauxgrises_Moteur ballon_ECS_EG)
        {
            // aux ends as the largest emitter count of any group; it stays 0 when every group is
            // empty.
            int aux = 0;
            double[,] ecs_eg;

            // The group with the most emitters sets the column count. With no groups the result is
            // a 0 x 2 array and the fill loop does not run.
            for (int i = 0; i < ballon_ECS_EG.Groupe_Collection.Count; i++)
            {
                if (aux < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count) 
                    aux = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
            }          

            // For example, if the largest group has 2 emitters, the array has 2 + 2 * 9 = 20
            // columns.
            ecs_eg = new double[ballon_ECS_EG.Groupe_Collection.Count, (2 + (aux * 9))];//9 colones parm caractérisques d'un emetteur et 2 pour les identifiants de groupe

            for (int i = 0; i <= ecs_eg.GetUpperBound(0); i++)
            {
                // Column 1 is written twice and keeps SURT, the last value written; column 3
                // likewise keeps nu_gr_em_e.
                ecs_eg[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                ecs_eg[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                ecs_eg[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;

                // Recomputed per row from the column count, it equals aux: 20 columns give (19 -
                // 1) / 9 = 2.
                int _nb_emetteurs = (ecs_eg.GetUpperBound(1) - 1) / 9; // 9 caractéristiques par émetteur (-1 car emetteur obligatoire)
                for (int j = 0; j <= _nb_emetteurs - 1; j++)
                {
                    // Groups with fewer emitters than aux stop here, leaving their remaining
                    // columns at 0.
                    if (j >= ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                        break;
                    ecs_eg[i, 9 * j + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    ecs_eg[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e;
                    ecs_eg[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e;
                    ecs_eg[i, 9 * j + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e;
                    ecs_eg[i, 9 * j + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs;
                    ecs_eg[i, 9 * j + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo;
                    ecs_eg[i, 9 * j + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur;
                    // Enum values are stored as their integer codes, the form the reading side
                    // casts back.
                    ecs_eg[i, 9 * j + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs;
                    ecs_eg[i, 9 * j + 9] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util;
                    ecs_eg[i, 9 * j + 10] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV;
                }
            }

            // Row i holds Groupe_Collection[i], so row order follows the collection order.
            return ecs_eg;
        }
        #endregion
    }
}
