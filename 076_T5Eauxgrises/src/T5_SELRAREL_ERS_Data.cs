/*
 * Holds the XML-serialised inputs of another grey-water source and provides, in two internal
 * static methods, the matrix encoding of an Eauxgrises object that
 * T5_BELDAVIO_PACF7_Source_Amont_Data also uses. On load, data flows string → double[,] →
 * Eauxgrises through ECS_EG_DTO and ECS_EG, and on save it flows back the other way. Each matrix
 * row is one group, and both directions derive the emitter count from the matrix width with the
 * same formula. The writer therefore chooses a width that the reader decodes back to the same
 * count.
 */
using RentaRo;
using RT2012.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Linq;
using System.Resources;
using System.Xml.Serialization;

namespace T5_Eaux_grises
{
    /// <summary>
    /// Exported for MEF as a source data extension; XmlRoot gives the element name used when an
    /// instance is serialised.
    /// </summary>
    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRoot("T5_SELRAREL_ERS_Source_Amont")]
    public class T5_SELRAREL_ERS_Data : IData_Source_Amont_Extension
    {
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public T5_SELRAREL_ERS_Data()
        {
            // An empty Eauxgrises lets ECS_EG be read before any data is loaded, giving a matrix
            // with no rows and two columns.
            ecs = new Eauxgrises();
        }

        /// <summary>
        /// Internal and skipped by the serializer; its content is saved only through ECS_EG_DTO.
        /// </summary>
        [RentaRo_Property(Title ="Définition des zones sur laquelle les eaux grises sont récupérées.", Unit ="-", Min ="0", Max= "+infini")]
        [XmlIgnore]
        internal Eauxgrises ecs { get; set; }
        

        /// <summary>
        /// Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}
        /// </summary>
        [XmlElement("ECS_EG")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ECS_EG_DTO
        {
            get
            {
                // Reads through ECS_EG, so each call re-encodes the current state of ecs.
                return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ECS_EG);
            }
            set
            {
                // The parsed matrix goes through the ECS_EG setter, which replaces ecs entirely
                // and can throw ArgumentException.
                ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value);
            }
        }
        [XmlIgnore]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]  
        [RentaRo_Matrix(IsColored =true)]
        public double[,] ECS_EG
        {
            get
            {
                // A fresh array is built on each read, so writing into the returned matrix leaves
                // ecs unchanged; only assigning ECS_EG updates it.
                return ConvertEauxgrisesToDouble2DArray(ecs);
            }
            set
            {
                // The whole object is rebuilt from the matrix, so existing groups are discarded
                // rather than merged.
                ecs = ConvertDouble2DArrayToEauxGrises(value);

            }
        }

        [RentaRo_Property(Title = "Index de l'objet",
           Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet",
           Unit = "-", Min = "0", Max = "+infini")]
        public string Name { get; set; }
        /// <summary>
        /// These sizes and minimum temperatures are stored and serialised here, but no code in this
        /// class reads them.
        /// </summary>
        [RentaRo_Property(Title = "Surface d'échange de la cuve",
         Unit = "-", Min = "0", Max = "+infini")]
        public double S_ech { get; set; }
        [RentaRo_Property(Title = "Volume du décanteur ",
         Unit = "l", Min = "0", Max = "+infini")]
        public double V_dec { get; set; }
        [RentaRo_Property(Title = "Volume de la zone échangeur ",
         Unit = "l", Min = "0", Max = "+infini")]
        public double V_ech { get; set; }
        [RentaRo_Property(Title = "Volume du ballon tampon de captage ERS ",
         Unit = "l", Min = "0", Max = "+infini")]
        public double V_ballon_amont { get; set; }
        [RentaRo_Property(Title = "Température minimum du circuit de captage, par défaut à 1°C ",
         Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_amont_min { get; set; }
        [RentaRo_Property(Title = "Température minimum de sortie des eaux grises, par défaut à 6°C ",
         Unit = "°C", Min = "-infini", Max = "+infini")]
        public double Theta_EG_min { get; set; }

       

        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air => RT_Types_Source_Amont_Air.Sans_objet;
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont => RT_Type_Fluide.Eau;
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau => RT_Source_Amont_Eau.Boucle_Eau;

        /// <summary>
        /// Row layout: column 0 is usage, column 1 is the area, and each emitter then takes 9
        /// columns starting at 9j + 2.
        /// </summary>
        internal static Eauxgrises ConvertDouble2DArrayToEauxGrises(double[,] value)
        {
            // A new object is built on every call, so the result never shares groups with a
            // previous one.
            Eauxgrises ballon_ECS_EG = new Eauxgrises();
            // Rows must reach at least column 10, meaning 11 columns.
            if (value.GetUpperBound(1) < 10)
            {
                // Only the width is checked; an array with zero rows passes and yields an object
                // with no groups.
                throw new ArgumentException("L'émetteur d'ECS pour l'eaux grises n'a pas été saisi correctement. ", "ECS_EG");
               
            }
            // One group per row, added in row order, so group i always matches row i.
            for (int i = 0; i <= value.GetUpperBound(0); i++)
            {
                // initialisation du collecteur de groupes d'eaux grises.
                ballon_ECS_EG.Groupe_Collection.Add(new groupe());
                // The enum casts truncate the stored double and accept any integer, even one with
                // no named member.
                ballon_ECS_EG.Groupe_Collection[i].Usage = (Eauxgrises.E_Usage_zone)value[i, 0];
                ballon_ECS_EG.Groupe_Collection[i].SHAB = value[i, 1];
                // Column 1 feeds both SHAB and SURT, so the two are equal after reading.
                ballon_ECS_EG.Groupe_Collection[i].SURT = value[i, 1];
                // Emitter count derived from the width; for example 11 columns (upper bound 10)
                // gives (10 - 1) / 9 - 1 = 0, meaning one emitter at index 0. Every group gets the
                // same number of emitters.
                int nb_em = (value.GetUpperBound(1) - 1) / 9 - 1;
                // initialisation des émetteurs pour chaque groupe
                for (int j = 0; j <= nb_em; j++)
                {
                    // Trailing columns that do not fill a whole block are ignored: 19 columns give
                    // upper bound 18, nb_em = 17 / 9 - 1 = 0, so only the first block is read.
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new emetteur_ECS());
                    // Block j starts at column 9j + 2; for the second emitter (j = 1) it covers
                    // columns 11 to 19.
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = value[i, 9 * j + 2];
                    // Column 9j + 3 is read both as an integer count and as a double.
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e = (int)value[i, 9 * j + 3];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e = value[i, 9 * j + 3];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e = (int)value[i, 9 * j + 4];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs = value[i, 9 * j + 5];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo = value[i, 9 * j + 6];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur = value[i, 9 * j + 7];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs = (Eauxgrises.E_Type_Appareil_San)value[i, 9 * j + 8];
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util = value[i, 9 * j + 9];
                    // Offset 10 is the last column of a block, which is why eleven columns is the
                    // minimum width.
                    ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV = (int)value[i, 9 * j + 10];
                }
            }
            return ballon_ECS_EG;
        }
        /// <summary>
        /// Builds the matrix as wide as the group with the most emitters: 2 + 9 × cols columns.
        /// </summary>
        internal static double[,] ConvertEauxgrisesToDouble2DArray(Eauxgrises ballon_ECS_EG)
        {
            // les colonnes
            int cols = 0;
            // The largest emitter count over all groups sets the width shared by every row.
            for (int i = 0; i < ballon_ECS_EG.Groupe_Collection.Count; i++)
            {  
                if (cols < ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                    cols = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
            }
            // Example: with 2 emitters the width is 2 + 18 = 20 columns, an upper bound of 19,
            // which gives nb_em = 1, so both emitters are written.
            double[,] value = new double[ballon_ECS_EG.Groupe_Collection.Count, (2 + (cols) * 9)];
            for (int i = 0; i <= value.GetUpperBound(0); i++)            
            {
                 // Enums are stored as their integer values, matching the casts used when reading.
                 value[i, 0] = (int)ballon_ECS_EG.Groupe_Collection[i].Usage;
                value[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SHAB;
                value[i, 1] = ballon_ECS_EG.Groupe_Collection[i].SURT;
                // The matrix is as wide as the widest emitter count; a group with fewer emitters
                // writes only its own emitters and leaves the remaining columns at zero.
                int nb_em = (value.GetUpperBound(1) - 1) / 9 - 1;
                 
                for (int j = 0; j <= nb_em; j++)                
                {
                    // Needed because nb_em follows the widest group; without the break, a shorter
                    // group would index past the end of its own collection.
                    if (j >= ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                        break;
                    value[i, 9 * j + 2] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    value[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nb_lgt_gr_em_e;
                    value[i, 9 * j + 3] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].nu_gr_em_e;
                    value[i, 9 * j + 4] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].id_corr_em_e;
                    value[i, 9 * j + 5] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_melangeurs;
                    value[i, 9 * j + 6] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_mitigeur_thermo;
                    value[i, 9 * j + 7] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].part_em_e_temporisateur;
                    value[i, 9 * j + 8] = (int)ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].app_ecs;
                    value[i, 9 * j + 9]= ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].corr_util;
                    value[i, 9 * j + 10] = ballon_ECS_EG.Groupe_Collection[i].Emetteur_ECS_Collection[j].Is_LL_LV;
                }
            }
            // The matrix carries no labels; its meaning rests entirely on the column layout shared
            // with ConvertDouble2DArrayToEauxGrises.
            return value;

        }
    }
}
