/*
 * Holds the input parameters of an upstream water source with heat recovery on exhaust air, waste
 * water and ground, and is exported through MEF as an IData_Source_Amont_Extension so a host can
 * discover it. Most members are plain auto-properties whose RentaRo attributes carry a title, a
 * unit and text bounds for display, and the XmlRoot attribute names the serialized root. The
 * waste-water outlet table is kept in three linked forms: recup_ECS holds the structured object,
 * ECS_EU exposes it as a double matrix, and ECS_EU_caract turns that matrix into text for XML.
 * Reading XML flows string, then matrix, then object, and writing flows back the other way, so
 * every conversion below runs during serialization.
 */
using RentaRo;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace T5_Elvilio_SThG_Source_am
{
    /// <summary>
    /// Classe de  variables pour la la source amont T5 Elvilio SThG
    /// </summary>

    [XmlRoot("T5_Elvilio_SThG_Source_am")] // Racine XML
    [Export(typeof(IData_Source_Amont_Extension))] // Source amont d'eau
    public class T5_Elvilio_SThG_Source_am_Data : IData_Source_Amont_Extension
    {
        #region Enumerations
        /// <summary>
        /// Two-state flag for each recovery unit; the XmlEnum names make the XML hold the digits
        /// "0" and "1" rather than member names, and the RentaRo_Enum text is the label shown for
        /// each value.
        /// </summary>
        public enum E_Presence
        {
            [RentaRo_Enum("0 : Absence")]
            [XmlEnum(Name = ("0"))]
            Absence = 0,

            [RentaRo_Enum("1 : Présence")]
            [XmlEnum(Name = ("1"))]
            Presence = 1
        }


        #endregion

        /// <summary>
        /// Only the private setters below write these three fields; nothing in this class reads
        /// them, because each getter returns a constant instead.
        /// </summary>
        private RT_Type_Fluide _Id_Fl_Amont;
        private RT_Types_Source_Amont_Air _Source_Amont_Air;
        private RT_Source_Amont_Eau _Source_Amont_Eau;

        #region Propriétés

        /// <summary>
        /// The getter always returns Eau whatever was set. The backing field is written but never
        /// read, and the property is not serialized.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get
            {
                return RT_Type_Fluide.Eau;
            }
            private set
            {
                _Id_Fl_Amont = value;
            }
        }
        /// <summary>
        /// The getter always returns Autre, so this source always reports itself as this
        /// air-side type.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get
            {
                return RT_Types_Source_Amont_Air.Autre;
            }
            private set
            {
                _Source_Amont_Air = value;
            }
        }

        /// <summary>
        /// The getter always returns Autre on the water side as well.
        /// </summary>
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get
            {
                return RT_Source_Amont_Eau.Autre;
            }
            private set
            {
                _Source_Amont_Eau = value;
            }
        }
       
        /// <summary>
        /// For these properties the attribute strings (Value as a default, Min and Max, including
        /// "+infini" and "-infini") are metadata only, since the class itself neither applies
        /// defaults nor enforces any bound.
        /// </summary>
        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Min 0 and Max 1 match the two E_Presence values, and the default text "1" means present.
        /// </summary>
        [RentaRo_Property(Title = "Présence ou absence du récupérateur sur air extrait", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public E_Presence Id_recup_ae { get; set; }

        [RentaRo_Property(Title = "Présence ou absence du récupérateur sur eaux usées ", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public E_Presence Id_recup_eu { get; set; }

        [RentaRo_Property(Title = "Présence ou absence du récupérateur sur sol", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public E_Presence Id_recup_sol { get; set; }

        /// <summary>
        /// The only bounds given here are 1 to 5, with no default Value, unlike the neighbouring
        /// integer inputs.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du ou des générateurs thermodynamiques connectés à la boucle thermogène", Unit = "-", Min = "1", Max = "5")]
        public Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        [RentaRo_Property(Title = "Nombre de générateurs thermodynamiques connectés à la boucle thermogène", Unit = "-", Value = "1", Min = "1", Max = "+infini")]

        public int Nb_PAC { get; set; }

        /// <summary>
        /// The stated lower bound of 0.001 keeps the flow strictly positive, but a zero or negative
        /// value is still accepted by this setter.
        /// </summary>
        [RentaRo_Property(Title = "Débit d'eau circulant dans la boucle thermogène", Unit = "m3/h", Min = "0.001", Max = "+infini")]
        public double debit_eau_boucle { get; set; }

        [RentaRo_Property(Title = "Puissance électrique de la pompe de bouclage de la boucle thermogène", Unit = "W", Min = "0", Max = "+infini")]
        public double Paux_boucle { get; set; }
        /// <summary>
        /// Defaults of 0 and 100 °C; nothing here checks that the minimum stays below the maximum.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale de fonctionnement de la boucle thermogène", Unit = "°C", Value="0", Min = "-infini", Max = "+infini")]
        public double T_lim_boucle_min { get; set; }


        [RentaRo_Property(Title = "Température maximale de fonctionnement de la boucle thermogène", Unit = "°C", Value="100", Min = "-infini", Max = "+infini")]
        public double T_lim_boucle_max { get; set; }

        /// <summary>
        /// The loop is described as four pipe sections (heat pump to first recovery unit, first to
        /// second, second to third, last back to heat pump), each with a k, L and bu triple; bu is
        /// a factor bounded 0 to 1.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes linéiques du tronçon entre la PAC et le premier récupérateur", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double k_pac_recup { get; set; }


        [RentaRo_Property(Title = "Longueur du tronçon entre la PAC et le premier récupérateur", Unit = "m", Min = "0", Max = "+infini")]
        public double L_pac_recup { get; set; }


        [RentaRo_Property(Title = "Facteur moyen de réduction de température de l'ambiance du tronçon entre la PAC et le premier récupérateur", Unit = "-", Min = "0", Max = "1")]
        public double bu_pac_recup { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes linéiques du tronçon entre le premier et deuxième récupérateur", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double k_recup1_recup2 { get; set; }


        [RentaRo_Property(Title = "Longueur du tronçon entre le premier et deuxième récupérateur", Unit = "m", Min = "0", Max = "+infini")]
        public double L_recup1_recup2 { get; set; }


        [RentaRo_Property(Title = "Facteur moyen de réduction de température de l'ambiance du tronçon entre le premier et deuxième récupérateur", Unit = "-", Min = "0", Max = "1")]
        public double bu_recup1_recup2 { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes linéiques du tronçon entre le deuxième et le troisième recupérateur", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double k_recup2_recup3 { get; set; }


        [RentaRo_Property(Title = "Longueur du tronçon entre entre le deuxième et le troisième recupérateur", Unit = "m", Min = "0", Max = "+infini")]
        public double L_recup2_recup3 { get; set; }


        [RentaRo_Property(Title = "Facteur moyen de réduction de température de l'ambiance du tronçon entre le deuxième et le troisième recupérateur", Unit = "-", Min = "0", Max = "1")]
        public double bu_recup2_recup3 { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes linéiques du tronçon entre le dernier récupérateur et la PAC", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double k_recup_pac { get; set; }


        [RentaRo_Property(Title = "Longueur du tronçon entre le dernier récupérateur et la PAC", Unit = "m", Min = "0", Max = "+infini")]
        public double L_recup_pac { get; set; }


        [RentaRo_Property(Title = "Facteur moyen de réduction de température de l'ambiance du tronçon entre le dernier récupérateur et la PAC", Unit = "-", Min = "0", Max = "1")]
        public double bu_recup_pac { get; set; }


        /// <summary>
        /// Reference operating point of the exhaust-air recovery coil: power, water inlet and
        /// outlet temperatures, air inlet and outlet temperatures, and air flow.
        /// </summary>
        [RentaRo_Property(Title = "Puissance fournie par la batterie du récupérateur sur air extrait", Unit = "W", Min = "0.001", Max = "+infini")]
        public double Q_ref { get; set; }


        [RentaRo_Property(Title = "Température de référence de l'eau à l'entrée de la batterie", Unit = "°C", Min = "0", Max = "+infini")]
        public double Tee_ref { get; set; }


        [RentaRo_Property(Title = "Température de référence de l'eau à la sortie de la batterie", Unit = "°C", Min = "0", Max = "+infini")]
        public double Tes_ref { get; set; }


        [RentaRo_Property(Title = "Température de référence de l'air à l'entrée de la batterie", Unit = "°C", Min = "0", Max = "+infini")]
        public double Tae_ref { get; set; }


        [RentaRo_Property(Title = "Température de référence de l'air à la sortie de la batterie", Unit = "°C", Min = "0", Max = "+infini")]
        public double Tas_ref { get; set; }


        [RentaRo_Property(Title = "Débit de référence d'air en entrée", Unit = "m3/h", Min = "0.001", Max = "+infini")]
        public double Qair_ref { get; set; }


        /// <summary>
        /// Waste-water tank group; note that V_cuve is in litres while the flow inputs above use
        /// m3/h.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de cuve de récupération des eaux usées", Unit = "-", Value = "1", Min = "1", Max = "+infini")]
        public int Nb_cuve { get; set; }


        [RentaRo_Property(Title = "Volume de la cuve de récupération des eaux usées", Unit = "L", Min = "1", Max = "+infini")]
        public double V_cuve { get; set; }


        [RentaRo_Property(Title = "Surface d'échange de la cuve de récupération des eaux usées avec l'extérieur", Unit = "m²", Min = "0", Max = "+infini")]
        public double S_cuve { get; set; }


        [RentaRo_Property(Title = "Coefficient d'échange de la cuve de récupération des eaux usées avec l'extérieur", Unit = "W/m².K", Min = "0", Max = "+infini")]
        public double UA_cuve { get; set; }


        [RentaRo_Property(Title = "Diamètre de l'échangeur de la cuve de récupération des eaux usées", Unit = "m", Min = "0.001", Max = "+infini")]
        public double D_ech { get; set; }


        [RentaRo_Property(Title = "Longueur de l'échangeur de la cuve de récupération des eaux usées", Unit = "m", Min = "0.001", Max = "+infini")]
        public double L_ech { get; set; }


        [RentaRo_Property(Title = "Coefficient d'échange de l'échangeur de la cuve de récupération des eaux usées", Unit = "W/m².K", Min = "0.001", Max = "+infini")]
        public double UA_ech { get; set; }


        /// <summary>
        /// Geothermal well field geometry and thermal properties; no check ties rp_i below rp_e or
        /// either radius below rb.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de puits géothermiques", Unit = "-", Min = "1", Max = "+infini")]
        public int N_puits { get; set; }


        [RentaRo_Property(Title = "Profondeur des puits géothermiques", Unit = "m", Min = "0.001", Max = "+infini")]
        public double H_puits { get; set; }


        [RentaRo_Property(Title = "Distance entre chaque puits géothermique", Unit = "m", Min = "0.001", Max = "+infini")]
        public double dsep { get; set; }


        [RentaRo_Property(Title = "Rayon d'un puits géothermique", Unit = "m", Min = "0.001", Max = "+infini")]
        public double rb { get; set; }


        [RentaRo_Property(Title = "Rayon intérieur de la tuyauterie", Unit = "m", Min = "0.001", Max = "+infini")]
        public double rp_i { get; set; }


        [RentaRo_Property(Title = "Rayon extérieur de la tuyauterie", Unit = "m", Min = "0.001", Max = "+infini")]
        public double rp_e { get; set; }


        [RentaRo_Property(Title = "Conductivité de la paroi de la tuyauterie", Unit = "W/m.K", Min = "0.001", Max = "+infini")]
        public double kp { get; set; }


        [RentaRo_Property(Title = "Conductivité thermique du coulis", Unit = "W/m.K", Min = "0.001", Max = "+infini")]
        public double kg { get; set; }


        [RentaRo_Property(Title = "Température minimale annuelle de l'interface entre le sol et le pieu géothermique", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double theta_min_sol { get; set; }
        
        
        [RentaRo_Property(Title = "Température maximale annuelle de l'interface entre le sol et le pieu géothermique", Unit = "°C", Min = "-infini", Max = "+infini")]
        public double theta_max_sol { get; set; }


        /// <summary>
        /// A month index from 1 to 12 per its attribute, though it is stored as a double.
        /// </summary>
        [RentaRo_Property(Title = "Indice du mois durant lequel la température d'interface entre le sol et le pieu géothermique est la plus faible", Unit = "-", Min = "1", Max = "12")]
        public double Id_mois_mini_sol { get; set; }


        /// <summary>
        /// Volumetric heat capacity in MJ/m3.K, not J.
        /// </summary>
        [RentaRo_Property(Title = "Capacité thermique volumique du sol", Unit = "MJ/m3.K", Min = "0.001", Max = "+infini")]
        public double Cv_sol { get; set; }



        #region Bricolage pour l'affichage des tableaux

        /// <summary>
        /// Text carrier for the outlet matrix, written as element "ECS_EU" and hidden from editors
        /// and property grids. Its setter feeds ECS_EU, which rebuilds recup_ECS, so a malformed
        /// table raises its parse or ArgumentException while the XML is being read.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("ECS_EU")]
        [Browsable(false)]
        public string ECS_EU_caract
        {
            // Needs recup_ECS to be assigned first: recup_ECS has no initializer in this class,
            // and the conversion reads its Groupe_Collection directly.
            get { return this.ConvertDouble2DArrayToString(this.ECS_EU); }

            set { this.ECS_EU = this.ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Structured form of the outlet table; it is excluded from XML and reaches the file only
        /// through ECS_EU and ECS_EU_caract.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Définition des zones sur lesquelles les eaux usées sont récupérées.",Unit = "-", Min = "0", Max = "+infini")]
        internal Eauxusees recup_ECS { get; set; }

        //Objet récupérateur associé avec sa fonction get/set
       
        [XmlIgnore]
        [RentaRo_Matrix(IsColored = true)]
        [RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) à la cuve de récupération d'eaux usées {Usage de la zone,surface du groupe,Ratem-e,nb d'unités caractéristiques,Idcorr_em,%mélangeur,%mitigeur,%temporisateur,App_ecs,Corr_util}")]
        public double[,] ECS_EU
        {
            // Each get builds a new array, so changing cells of the returned matrix leaves
            // recup_ECS untouched; the whole array must be assigned back.
            get { return this.ConvertEauxuseesToDouble2DArray(this.recup_ECS); }
            // Every assignment replaces recup_ECS with a fresh object parsed from the matrix.
            set { this.recup_ECS = this.ConvertDouble2DArrayToEauxusees(value); }
        }

        /// <summary>
        /// Builds one row per group, with 2 group columns followed by one 8-column block per
        /// outlet. The width comes from the group with the most outlets: groups with 1 and 2
        /// outlets give max 2 and 2 + 2*8 = 18 columns. Shorter groups leave their trailing blocks
        /// at zero, and an empty collection gives a 0 by 2 array.
        /// </summary>
        private double[,] ConvertEauxuseesToDouble2DArray(Eauxusees connectes_ECS)
        {
            int max = 0;
            for (int i = 0; i < connectes_ECS.Groupe_Collection.Count; i++)
            {
                if (max < connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Count)
                {
                    max = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Count;
                }
            }

            double[,] anArray = new double[connectes_ECS.Groupe_Collection.Count, (2 + max * 8)];

            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                // The usage enum is stored as its integer value.
                anArray[i, 0] = (int)connectes_ECS.Groupe_Collection[i].Usage;
                anArray[i, 1] = connectes_ECS.Groupe_Collection[i].SHAB;
                // Column 1 ends up holding SURT, since it is written last.
                anArray[i, 1] = connectes_ECS.Groupe_Collection[i].SURT;

                // The outlet count comes from the array width, not from each group. With 18
                // columns the upper bound is 17, so (17 - 1) / 8 - 1 = 1 and j runs over at most
                // two outlets, stopping at the group's own outlet count.
                int Numberofemetteur = (anArray.GetUpperBound(1) - 1) / 8 - 1;

                for (int j = 0; j <= Numberofemetteur && j < connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Count; j++)
                {
                    // Outlet j fills columns 8j+2 to 8j+9; for j = 1 that is columns 10 to 17, the
                    // last column of an 18-wide row.
                    anArray[i, 8 * j + 2] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e;
                    anArray[i, 8 * j + 3] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nb_lgt_gr_em_e;
                    // Column 8j+3 keeps Nu_gr_em_e, the value written last to that cell.
                    anArray[i, 8 * j + 3] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nu_gr_em_e;
                    anArray[i, 8 * j + 4] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Id_corr;
                    anArray[i, 8 * j + 5] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_autre;
                    anArray[i, 8 * j + 6] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_mit_thermo;
                    anArray[i, 8 * j + 7] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_tempo;
                    // The appliance enum is stored as its integer value, and the reader casts it
                    // back.
                    anArray[i, 8 * j + 8] = (int)connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].App_ecs;
                    anArray[i, 8 * j + 9] = connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Corr_util;
                }
            }
            return anArray;
        }

        /// <summary>
        /// Reverses the matrix layout into groups and outlets. Every row gets the same number of
        /// outlets, taken from the matrix width, so a group written with fewer outlets comes back
        /// with extra zero-valued outlets.
        /// </summary>
        private Eauxusees ConvertDouble2DArrayToEauxusees(double[,] anArray)
        {
            Eauxusees connectes_ECS = new Eauxusees();

            // At least 10 columns are needed: 2 for the group plus one 8-column outlet block. An
            // empty or narrower matrix (upper bound below 9) is rejected here.
            if (anArray.GetUpperBound(1) < 9)
            {
                throw new ArgumentException("La matrice de données sur les émetteurs d'ECS pour la récupération sur eaux usées n'a pas été saisi correctement.", "ECS_EU");
            }

            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                connectes_ECS.Groupe_Collection.Add(new Groupe_ECS());
                // The stored value is truncated to int before the enum cast, and no range check is
                // made on the result.
                connectes_ECS.Groupe_Collection[i].Usage = (Eauxusees.E_Usage_zone)(int)anArray[i, 0];
                connectes_ECS.Groupe_Collection[i].SHAB = anArray[i, 1];
                // SHAB and SURT are both read from column 1.
                connectes_ECS.Groupe_Collection[i].SURT = anArray[i, 1];
                // Worked values: 10 columns give (9 - 1) / 8 - 1 = 0, so one outlet; 18 give (17 -
                // 1) / 8 - 1 = 1, so two. With 17 columns integer division gives 0, so one outlet
                // is read and the columns past index 9 are ignored.
                int Numberofemetteur = (anArray.GetUpperBound(1) - 1) / 8-1;

                for (int j = 0; j <= Numberofemetteur; j++)
                {
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection.Add(new Emetteur_ECS());
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Rat_em_e = anArray[i, 8 * j + 2];
                    // Column 8j+3 feeds both fields, truncated to int for Nb_lgt_gr_em_e and kept
                    // as a double for Nu_gr_em_e.
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nb_lgt_gr_em_e = (int)anArray[i, 8 * j + 3];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Nu_gr_em_e = anArray[i, 8 * j + 3];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Id_corr = (int)anArray[i, 8 * j + 4];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_autre = anArray[i, 8 * j + 5];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_mit_thermo = anArray[i, 8 * j + 6];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Part_em_e_tempo = anArray[i, 8 * j + 7];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].App_ecs = (Eauxusees.E_Type_Appareil_Sanit)(int)anArray[i, 8 * j + 8];
                    connectes_ECS.Groupe_Collection[i].Emetteur_ECS_Collection[j].Corr_util = anArray[i, 8 * j + 9];
                }
            }
            return connectes_ECS;
        }

        /// <summary>
        /// Parses the text form: rows split on ';', cells split on spaces with empty pieces
        /// dropped. Rows shorter than the widest stay zero-padded. An empty string gives one row
        /// with no columns, which the ECS_EU setter then rejects.
        /// </summary>
        protected double[,] ConvertStringToDouble2DArray(string anArray)
        {
            string[] lignes = anArray.Split(new char[] { ';' });
            List<string[]> valeurs = new List<string[]>();
            foreach (string ligne in lignes)
            {
                valeurs.Add(ligne.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            // Split always returns at least one element, so Max never runs on an empty sequence.
            int nbColonnes = valeurs.Select(column => column.Count()).Max();
            double[,] tableau = new double[lignes.Count(), nbColonnes];

            int i = 0;
            foreach (string[] ligne in valeurs)
            {
                int j = 0;
                foreach (string valeur in ligne)
                {
                    // Commas become dots before invariant parsing, so "1,5" reads as 1.5; any
                    // token that is still not a number throws a FormatException.
                    tableau[i, j] = double.Parse(valeur.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return tableau;
        }

        /// <summary>
        /// Writes each value in invariant culture followed by a space and ends each row with ';'.
        /// The final " ;" is then cut, so {{1,2},{3,4}} becomes "1 2 ;3 4", which the parser above
        /// reads back as the same 2 by 2 array.
        /// </summary>
        protected string ConvertDouble2DArrayToString(double[,] anArray)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    sb.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                sb.Append(";");
            }
            // An array with no rows leaves the builder empty, and the result is then the empty
            // string.
            if (sb.Length >= 2)
            {
                sb = sb.Remove(sb.Length - 2, 2);
            }
            return sb.ToString();
        }

        #endregion




        #endregion

    }
}
