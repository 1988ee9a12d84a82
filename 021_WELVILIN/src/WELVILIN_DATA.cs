using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Enums;

namespace WELVILIN
{
    /// <summary>
    /// MEF export, so the calculation engine discovers this class through the intergroup
    /// distribution interface. XmlRoot fixes the root element name that saved files must have.
    /// </summary>
    [Export(typeof(IData_Distribution_Intergroupe_ECS_Extension))]
    [XmlRoot("T5_ATLANTIC_Distribution_RBT")]
    public class WELVILIN_Data : IData_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// Many public properties below forward to this object and have no storage of their own. It
        /// must be non-null before any of them is read or written, including during XML
        /// deserialization. The constructor assigns it.
        /// </summary>
        [XmlIgnore]
        public production_stockage prod_stockage;

        /// <summary>
        /// Identificateur unique de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }

        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "1", Max = "+infini")]
        public string Name { get; set; }

    
        /// <summary>
        /// Longueur totale du réseau de distribution bouclé en volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution bouclé en volume chauffé", Unit = "m", Min = "0", Max = "+infini")]
        public double Lvc_prim_bcl_e { get; set; }


        /// <summary>
        /// Longueur totale du réseau de distribution bouclé hors volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution bouclé hors volume chauffé", Unit = "m",  Min = "0", Max = "+infini")]
        public double Lhvc_prim_bcl_e { get; set; }

      

        /// <summary>
        /// Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d'ECS
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d'ECS", Unit = "W/m.K", Min = "0", Max = "+infini")]
        public double Uprim_e { get; set; }

  
        /// <summary>
        /// Coefficient de réduction des déperditions de l'espace dans lequel se trouve la distribution
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de réduction des déperditions de l'espace dans lequel se trouve la distribution", Unit = "-", Min = "0", Max = "1")]
        public double b { get; set; }


        /// <summary>
        /// Type de gestion des circulateurs du réseau de distribution intergroupe d'ECS (0=si pas de gestion, = 1 si arrêt des circualteurs en vacances
        /// </summary>
        [RentaRo_Property(Title = "Type de gestion des circulateurs du réseau de distribution intergroupe d'ECS (0=si pas de gestion, = 1 si arrêt des circualteurs en vacances", Unit = "m", Min = "1", Max = "+infini")]
        public double Type_gest_circ_e { get; set; }


        /// <summary>
        /// Puissance des circulateurs du réseau intergroupe bouclé d'ECS
        /// </summary>
        [RentaRo_Property(Title = "Puissance des circulateurs du réseau intergroupe bouclé d'ECS", Unit = "W", Min = "0", Max = "1")]
        public double P_circ_e { get; set; }



        /// <summary>
        /// Indice de la generation
        /// </summary>
        [RentaRo_Property(Title = "Indice de la generation", Unit = "-", Min = "0", Max = "+infini")]
        public int Id_Gen { get; set; }

        /// <summary>
        /// Identifiant du PCAD associé
        /// </summary>
        [RentaRo_Property(Title = "Identifiant du PCAD associé", Unit = "-", Min = "0", Max = "+infini")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// Indicateur de positionnement du réchauffeur de boucle RBT; 0: En volume chauffé, 1: Hors volume chauffé
        /// </summary>
        [RentaRo_Property(Title = "Indicateur de positionnement du réchauffeur de boucle RBT; 0: En volume chauffé, 1: Hors volume chauffé", Unit = "-", Min = "0", Max = "1")]
        public int Pos_Gen
        {
            get 
            {
                // Forwarded to the storage and generator model and not stored here. The value is
                // serialized under this property's name.
                return prod_stockage.Pos_Gen;
            }
            set 
            {
                prod_stockage.Pos_Gen = value;
            }
        }

        /// <summary>
        /// Coefficient de déperdition de l'espace dans lequel se trouve le réchauffeur de boucle
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de déperdition de l'espace dans lequel se trouve le réchauffeur de boucle", Unit = "W/K", Min = "0", Max = "+infini")]
        public double Due { get; set; }

        /// <summary>
        /// Coefficient de réduction des déperditions de l'espace dans lequel se trouve le réchauffeur de boucle
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de réduction des déperditions de l'espace dans lequel se trouve le réchauffeur de boucle", Unit = "-", Min = "0", Max = "1")]
        public double b_et { get; set; }

        /// <summary>
        /// Statut de l'hystérésis du système de régulation de la base (1: déclarée, 2: de la règle de calcul
        /// </summary>
        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de la base", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Base
        {
            get
            {
               // Reads through gestion_base, so it throws if that sub-object is null.
               return prod_stockage.gestion_base.Statut_Delta_Theta_Base;
             }
            set 
            { 
                prod_stockage.gestion_base.Statut_Delta_Theta_Base=value;
            }
        }

        /// <summary>
        /// Hystérésis du système de régulation de la base
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de la base", Unit = "K", Min = "0", Max = "20")]
        public double delta_theta_base
        {
            get { return prod_stockage.gestion_base.delta_theta_base; } 
            set { prod_stockage.gestion_base.delta_theta_base=value; }
        }

        /// <summary>
        /// Statut de l'hystérésis du système de régulation de l'appoint (1: déclarée, 2: de la règle de calcul
        /// </summary>
        [RentaRo_Property(Title = "Statut de l'hystérésis du système de régulation de l'appoint", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint
        {
            get
            {
                // Reads through gestion_appoint, so it throws if that sub-object is null.
                return prod_stockage.gestion_appoint.Statut_Delta_Theta_Appoint;
            }
            set
            {
                prod_stockage.gestion_appoint.Statut_Delta_Theta_Appoint = value;
            }
        }


        /// <summary>
        /// Hystérésis du système de régulation de l'appoint
        /// </summary>
        [RentaRo_Property(Title = "Hystérésis du système de régulation de l'appoint", Unit = "K", Min = "0", Max = "20")]
        public double delta_theta_ap
        {
            get { return prod_stockage.gestion_appoint.delta_theta_ap; }
            set { prod_stockage.gestion_appoint.delta_theta_ap = value; }
        }

        /// <summary>
        /// Volume total du ballon
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon", Unit = "litre", Min = "0", Max = "+infini")]
        public double V_tot
        {
            // Storage tank values live on ballon_sto. The tank properties that follow all forward
            // there in the same way.
            get { return prod_stockage.ballon_sto.V_tot; }
            set { prod_stockage.ballon_sto.V_tot = value; }
        }

        /// <summary>
        /// Statut de la fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3) (1: par défaut, 2:saisie)
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "1", Max = "2")]
        public E_Valeur_Saisie_Def Statut_faux
        {
            get { return prod_stockage.ballon_sto.Statut_faux; }
            set { prod_stockage.ballon_sto.Statut_faux = value; }
        }

        /// <summary>
        /// Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)
        /// </summary>
        [RentaRo_Property(Title = "Fraction effective concernée par l’appoint pour les ballons base+appoint (avec appoint en zone n°3)", Unit = "-", Min = "0", Max = "1")]
        public double f_aux
        {
            get { return prod_stockage.ballon_sto.f_aux; }
            set { prod_stockage.ballon_sto.f_aux = value; }
        }

        /// <summary>
        /// Statut du coefficient de pertes thermiques du ballon, 0: par defaut; 1: justifiée; 2: certifiée
        /// </summary>
        [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Unit = "-", Min = "0", Max = "3")]
        public  E_Valeur_Certifiee_Justifiee_Def_Ballon Valeur_Certifiee_Justifiee_Defaut
        {
            get 
            { 
                return prod_stockage.ballon_sto.Valeur_Certifiee_Justifiee_Defaut;
            }
            set
            {
                prod_stockage.ballon_sto.Valeur_Certifiee_Justifiee_Defaut = value;
            }
        }

        /// <summary>
        /// Coefficient de pertes thermiques du ballon
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/m².K", Min = "0", Max = "+infini")]
        public double UA_s
        {
            get { return prod_stockage.ballon_sto.UA_s; }
            set { prod_stockage.ballon_sto.UA_s = value; }
        }

        /// <summary>
        /// Température maximale du ballon
        /// </summary>
        [RentaRo_Property(Title = "Température maximale du ballon", Unit = "°C", Min = "0", Max = "+infini")]
        public double Theta_Max
        {
            get { return prod_stockage.ballon_sto.Theta_Max; }
            set { prod_stockage.ballon_sto.Theta_Max = value; }
        }

        /// <summary>
        /// Numéro de la zone la plus basse contenant l’échangeur du générateur de base.
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone la plus basse contenant l’échangeur du générateur de base", Unit = "-", Min = "1", Max = "4")]
        public int z_base
        {
            get { return prod_stockage.ballon_sto.z_base; }
            set { prod_stockage.ballon_sto.z_base = value; }
        }

        /// <summary>
        /// Numéro de la zone la plus basse contenant le dispositif de sa régulation.
        /// </summary>
        [RentaRo_Property(Title = "", Unit = "-", Min = "4", Max = "N_zone")]
        public int z_reg_base
        {
            get { return prod_stockage.ballon_sto.z_reg_base; }
            set { prod_stockage.ballon_sto.z_reg_base = value; }
        }

        /// <summary>
        /// Numéro de la zone du ballon qui contient l'échangeur du générateur d'appoint
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'échangeur du générateur d'appoint", Unit = "-", Min = "1", Max = "4")]
        public int z_ap
        {
            get { return prod_stockage.ballon_sto.z_ap; }
            set { prod_stockage.ballon_sto.z_ap = value; }
        }

        /// <summary>
        /// Numéro de la zone du ballon qui contient le système de régulation de l'appoint
        /// </summary>
        [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Unit = "-", Min = "1", Max = "4")]
        public int z_reg_ap
        {
            get { return prod_stockage.ballon_sto.z_reg_ap; }
            set { prod_stockage.ballon_sto.z_reg_ap = value; }
        }

        /// <summary>
        /// Hauteur (relative) de l’échangeur du générateur de base à partir du point inférieur de la zone zbase.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur de base à partir du point inférieur de la zone zbase.", Unit = "-", Min = "0", Max = "1")]
        public double hrel_ech_base
        {
            get { return prod_stockage.ballon_sto.hrel_ech_base; }
            set { prod_stockage.ballon_sto.hrel_ech_base = value; }
        }

        /// <summary>
        /// Hauteur (relative) de l’échangeur du générateur d’appoint à partir du point inférieur de la zone zap.
        /// </summary>
        [RentaRo_Property(Title = "Hauteur (relative) de l’échangeur du générateur d’appoint à partir du point inférieur de la zone zap.", Unit = "-", Min = "0", Max = "1")]
        public double hrel_ech_ap
        {
            get { return prod_stockage.ballon_sto.hrel_ech_ap; }
            set { prod_stockage.ballon_sto.hrel_ech_ap = value; }
        }


        /// <summary>
        /// Nom de la pompe à chaleur
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public string Name_PAC
        {
            // Heat-pump generator values live on gen_pac. The properties from here to the matrices
            // forward there.
            get { return prod_stockage.gen_pac.Name; }
            set { prod_stockage.gen_pac.Name = value; }
        }

        /// <summary>
        /// Identificateur unique de la pompe à chaleur
        /// </summary>
        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index_PAC
        {
            get { return prod_stockage.gen_pac.Index; }
            set { prod_stockage.gen_pac.Index = value; }
        }
        
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Unit = "-", Min = "1", Max = "+infini")]
        public int Rdim
        {
            get { return prod_stockage.gen_pac.Rdim; }
            set { prod_stockage.gen_pac.Rdim = value; }
        }


        /// <summary>
        /// Type du système thermodynamique pour l'ECS
        /// </summary>
        [RentaRo_Property(Title = "Type du système thermodynamique pour l'ECS")]
        public E_Systeme_Thermo_Ecs Sys_Thermo_ECS
        {
            get { return prod_stockage.gen_pac.Sys_Thermo_ECS; }
            set { prod_stockage.gen_pac.Sys_Thermo_ECS = value; }

    }

        /// <summary>
        /// Puissances des ventilateurs dans le cas de machines sur air gainées 
        /// </summary>
        [RentaRo_Property(Title = "Puissances des ventilateurs dans le cas de machines sur air gainées ", Unit = "W", Min = "0", Max = "+infini")]
        public double Pvent_gaine
        {
            get { return prod_stockage.gen_pac.Pvent_gaine; }
            set 
            
            {
                // The fan power is kept only for outdoor-air heat pumps. For any other system it
                // is forced to 0. The check reads Sys_Thermo_ECS at assignment time, so that value
                // must be set first. During XML load, elements are read in document order, so
                // Sys_Thermo_ECS has to come before Pvent_gaine.
                if (prod_stockage.gen_pac.Sys_Thermo_ECS != E_Systeme_Thermo_Ecs.Pac_air_exterieur_eau)
                    prod_stockage.gen_pac.Pvent_gaine = 0;
                else
                    prod_stockage.gen_pac.Pvent_gaine = value;
            }
        }

        /// <summary>
        /// Type de fonctionnement du compresseur
        /// </summary>
        [RentaRo_Property(Title = "1:Fonctionnement en mode continu du compresseur ou en cycles marche arrêt. 2:Fonctionnement en cycles marche arrêt du compresseur", Unit = "-", Min = "1", Max = "2")]
        public E_Fonctionnement_Comp Fonc_compr
        {
            get { return prod_stockage.gen_pac.Fonc_compr; }
            set { prod_stockage.gen_pac.Fonc_compr = value; }
        }
    

    
        /// <summary>
        /// Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut")]
        public E_Valeur_Declaree_Def Statut_val_pivot
        {
            get
            {
                return prod_stockage.gen_pac.Statut_val_pivot;
            }
            set
            {
                prod_stockage.gen_pac.Statut_val_pivot=value;
            }

        }


   

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée")]
        public double ValCOP_pivot
        {
            get { return prod_stockage.gen_pac.ValCOP_pivot; }
            set { prod_stockage.gen_pac.ValCOP_pivot = value; }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée (en watts) des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "W",Min = "0",Max = "+infini")]
        public double ValPabs_pivot
        {
            get { return prod_stockage.gen_pac.ValPabs_pivot; }
            set { prod_stockage.gen_pac.ValPabs_pivot = value; }
        }





        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Ex_Valeur_Certifiee Statut_donnees
        {
            get
            {
                return prod_stockage.gen_pac.Statut_donnees;
            }
            set
            {
                prod_stockage.gen_pac.Statut_donnees = value;
            }
        }


        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get
            {
                // The generator keeps the choice as an int and this only casts it. An int with no
                // matching enum member comes back as an unnamed enum value and no exception is
                // raised.
                return (E_Temperatures_Aval_Air_Eau_Ecs)prod_stockage.gen_pac.lChoix_Temps_Aval_air;
            }
            set
            {
                // The enum is stored as its underlying int, so renumbering the enum members
                // changes what saved choices mean.
                prod_stockage.gen_pac.lChoix_Temps_Aval_air = (int)value;
            }
        }

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get
            {
                // Same int and enum cast as the downstream outdoor-air choice. Values out of range
                // pass through unchecked.
                return (E_Temperatures_Amont_Air_Eau_Ecs)prod_stockage.gen_pac.lChoix_Temps_Amont_air;
            }
            set
            {
                prod_stockage.gen_pac.lChoix_Temps_Amont_air = (int)value;
            }
        }

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Temperatures_Aval_Air_Ambiant_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs
        {
            get
            {
                // Same int and enum cast, for the downstream ambient-air choice.
                return (E_Temperatures_Aval_Air_Ambiant_Eau_Ecs)prod_stockage.gen_pac.lChoix_Temps_Aval_airambiant;
            }
            set
            {
                prod_stockage.gen_pac.lChoix_Temps_Aval_airambiant = (int)value;
            }
        }

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées")]
        public E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs
        {
            get
            {
                // Same int and enum cast, for the upstream ambient-air choice.
                return (E_Temperatures_Amont_Air_Ambiant_Eau_Ecs)prod_stockage.gen_pac.lChoix_Temps_Amont_airambiant;
            }
            set
            {
                prod_stockage.gen_pac.lChoix_Temps_Amont_airambiant = (int)value;
            }
        }







        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2).
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(RowsNumber = 7, ColumnsNumber = 5, RowsHeader = "", ColumnsHeader = "")]
        [XmlIgnore]
        public double[,] ValCOP
        {
            // Returns the generator's array itself, so changing its cells changes the generator's
            // data.
            get { return prod_stockage.gen_pac.ValCOP; }
            set { prod_stockage.gen_pac.ValCOP = value; }
        }

        /// <summary>
        /// The XML serializer cannot handle double[,], so the matrix is saved under the element
        /// name "ValCOP" as the text form built by the helpers below. The real matrix property
        /// carries XmlIgnore.
        /// </summary>
        [XmlElement("ValCOP")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValCOP_DTO
        {
            // Reading this while ValCOP is null throws, because the helper dereferences the array.
            get
            {
                return ConvertDouble2DArrayToString(ValCOP);
            }
            // Assigning a new text replaces the whole matrix with a new array. Its size comes from
            // the text and not from the declared matrix dimensions.
            set
            {
                ValCOP = ConvertStringToDouble2DArray(value);
            }
        }

        private double[,] ConvertStringToDouble2DArray(string anArray)
        {
            // Rows are separated by ';' and cells by one or more spaces. This is the format that
            // ConvertDouble2DArrayToString writes, and the two must stay in step or saved matrices
            // will not reload.
            var lines = anArray.Split(new char[] { ';' });
            List<string[]> column_splitted = new List<string[]>();
            foreach (string line in lines)
            {
                column_splitted.Add(line.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }
            // The matrix width is the longest row. Shorter rows keep 0 in their missing trailing
            // cells. For "1 2;3" the result is [[1,2],[3,0]]. Max throws on an empty sequence, but
            // Split always returns at least one line, so that cannot happen here.
            var nbColumn = column_splitted.Select(column => column.Count()).Max();
            // The row count is taken from the raw split, so a trailing ';' or an empty string
            // produces a row of zeros. An empty string gives a 1x0 array.
            double[,] result = new double[lines.Count(), nbColumn];
            var j = 0;
            foreach (string[] strings in column_splitted)
            {
                int i = 0;
                foreach (string value in strings)
                {
                    // Commas are turned into dots before parsing with the invariant culture, so a
                    // cell such as "3,5" reads as 3.5. A cell that is still not a number makes
                    // double.Parse throw, and the whole XML load fails.
                    result[j, i] = double.Parse(value.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    i++;
                }
                j++;
            }
            return result;
        }

        private string ConvertDouble2DArrayToString(Double[,] anArray)
        {

            StringBuilder builder = new StringBuilder();

            // GetUpperBound is the last valid index, so the loops use <= to include the final row
            // and column.
            for (int i = 0; i <= anArray.GetUpperBound(0); i++)
            {
                for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                {
                    // The invariant culture makes the decimal separator always '.', whatever the
                    // machine locale.
                    builder.Append(anArray[i, j].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                builder.Append(";");
            }
            // Every cell is followed by a space and every row by ';', so the text ends in " ;".
            // Removing those two characters leaves "1 2 ;3 4" for a 2x2 matrix, and the reader
            // accepts that. An array with no cells leaves fewer than two characters, and Remove
            // throws.
            builder = builder.Remove(builder.Length - 2, 2);
            return builder.ToString();
        }


        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2).
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(RowsNumber = 3, ColumnsNumber = 3, RowsHeader = "10 13 16", ColumnsHeader = "45 55 65")]
        [XmlIgnore]
        public double[,] ValPabs
        {
            get { return prod_stockage.gen_pac.ValPabs; }
            set { prod_stockage.gen_pac.ValPabs = value; }
        }

        /// <summary>
        /// Same text form for ValPabs. The XML element keeps the name of the matrix property.
        /// </summary>
        [XmlElement("ValPabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValPabs_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString(ValPabs);
            }
            set
            {
                ValPabs = ConvertStringToDouble2DArray(value);
            }
        }

       

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2).
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2).")]
        [RentaRo_Matrix(RowsNumber = 3, ColumnsNumber = 3, RowsHeader = "10 13 16", ColumnsHeader = "45 55 65")]
        [XmlIgnore]
        public double[,] ValCOR
        {
            get { return prod_stockage.gen_pac.ValCOR; }
            set { prod_stockage.gen_pac.ValCOR = value; }
        }

        /// <summary>
        /// Same text form for ValCOR. The XML element keeps the name of the matrix property.
        /// </summary>
        [XmlElement("ValCOR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string ValCOR_DTO
        {
            get
            {
                return ConvertDouble2DArrayToString(ValCOR); ;
            }
            set
            {
                ValCOR = ConvertStringToDouble2DArray(value); ;
            }
        }



        /// <summary>
        /// Arrêt de la machine dû aux limites des températures des sources
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources")]
        public double Lim_Theta
        {
           get {return prod_stockage.gen_pac.Lim_Theta;}
            set {prod_stockage.gen_pac.Lim_Theta=value;}
        }
      

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C",Min = "-infini",Max = "+infini")]
        public double Theta_min_am
        {
            get { return prod_stockage.gen_pac.Theta_min_am; }
            set { prod_stockage.gen_pac.Theta_min_am = value; }
        }



        /// <summary>
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C",Min = "0",Max = "+infini")]
        public double Theta_max_av
        {
            get { return prod_stockage.gen_pac.Theta_max_av; }
            set { prod_stockage.gen_pac.Theta_max_av = value; }
        }

        /// <summary>
        /// Statut de la performance à LRcontmin du fonctionnement continu : 0/1/2
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin ", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Certifiee_Justifiee_Def Statut_Fonctionnement_Continu
        {
            get
            {
                return prod_stockage.gen_pac.Statut_Fonctionnement_Continu;
            }
            set
            {
                prod_stockage.gen_pac.Statut_Fonctionnement_Continu = value;
            }

        }

        /// <summary>
        /// Performance à LRcontmin du fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Unit = "-", Min = "0", Max = "2")]
        public double Ccp_LRcontmin
        {
            get { return prod_stockage.gen_pac.Ccp_LRcontmin; }
            set { prod_stockage.gen_pac.Ccp_LRcontmin = value; }
        }



        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title ="Taux minimal de charge en fonctionnement continu", Unit = "-", Min = "0", Max = "1")]
        public double LR_contmin
        {
            get { return prod_stockage.gen_pac.LR_contmin; }
            set 
            {
                // With on/off compressor cycling, the minimum continuous load ratio is forced to 1
                // and the given value is dropped. This depends on Fonc_compr already holding its
                // final value, which makes assignment order matter on load.
                if (Fonc_compr == E_Fonctionnement_Comp.Fonctionnement_cycle_marche_arret_compresseur)
                    prod_stockage.gen_pac.LR_contmin= 1;
                else
                    prod_stockage.gen_pac.LR_contmin= value;
            }
        }



 
        /// <summary>
        /// Statut du taux, 0: valeur certifiée, 1: valeur justifiée, 2: valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux", Unit = "-", Min = "0", Max = "2")]
        public E_Valeur_Certifiee_Justifiee_Def Statut_Taux
        {
            get
            {
                return prod_stockage.gen_pac.Statut_Taux;
            }
            set
            {
                prod_stockage.gen_pac.Statut_Taux = value;
            }

        }

        /// <summary>
        /// Taux
        /// </summary>
        [RentaRo_Property(Title ="Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Unit = "-", Min = "0", Max = "1")]
        public double Taux
        {
            get { return prod_stockage.gen_pac.Taux; }
            set { prod_stockage.gen_pac.Taux = value; }
        }






        /// <summary>
        /// Puissance fournie en fonctionnement nominal
        /// </summary>
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal(100% de charge) du générateur appoint EJ.", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pngen
        {
            // The stored power is in watts and this property exposes it divided by 1000. A stored
            // 12000 reads as 12, and writing 12 stores 12000. Callers see kilowatts, as the
            // Unit attribute says.
            get { return prod_stockage.gen_EJ.Pngen / 1000; }
            set { prod_stockage.gen_EJ.Pngen = value * 1000; }
        }







        #region IData_Distribution_Intergroupe_ECS_Extension 

        /// <summary>
        /// Fixed network type that identifies this extension to the engine. It has no setter, so it
        /// is not persisted.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS
            {
                get { return RT_Type_Reseau_ECS.T5_ATLANTIC_Distribution_RBT; }
            }

        [XmlIgnore]
        public List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }
        #endregion IData_Distribution_Intergroupe_ECS_Extension

        /// <summary>
        /// The serializer calls this constructor first. It must create prod_stockage before the
        /// forwarding setters run, or loading throws NullReferenceException.
        /// </summary>
        public WELVILIN_Data()
        {
            // The collection is XmlIgnore, so it is never loaded from a file. It starts empty
            // after every load.
            Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
            prod_stockage = new production_stockage();
        }

        /// <summary>
        /// The enums below are saved to XML by member name. Renaming a member breaks files already
        /// saved, and changing a number changes what the int-backed fields mean.
        /// </summary>
        public enum E_Ex_Valeur_Certifiee
        {
            sans_objet = 0,
            Val_Perf_Certifiee_ou_Mesuree = 1,
            Aucune_Val_Per_Certifiee_ou_Mesuree = 2
        }

        public enum E_Fonctionnement_Comp
        {
            Sans_objet = 0,
            Fonctionnement_mode_continu_compresseur = 1,
            Fonctionnement_cycle_marche_arret_compresseur = 2
        }

        public enum E_Systeme_Thermo_Ecs
        {
            Sans_objet = 0,
            Pac_air_exterieur_eau = 1,
            Pac_air_ambiant_eau = 2
        }

        public enum E_Valeur_Certifiee_Justifiee_Def
        {
            Valeur_Certifiee = 0,
            Valeur_Justifiee = 1,
            Valeur_Par_Defaut = 2
        }

        /// <summary>
        /// The numbering is the reverse of E_Valeur_Certifiee_Justifiee_Def: here 0 is the default
        /// and 2 is certified.
        /// </summary>
        public enum E_Valeur_Certifiee_Justifiee_Def_Ballon
        {
            Valeur_Par_Defaut_Ballon = 0,
            Valeur_Justifiee_Ballon = 1,
            Valeur_Certifiee_Ballon = 2
        }

        public enum E_Valeur_Declaree_Def
        {
            Sans_objet = 0,
            Valeur_Declaree = 1,
            Valeur_Par_Defaut = 2
        }

        /// <summary>
        /// There is no 0 member, so a new field of this type holds an unnamed value until it is
        /// set.
        /// </summary>
        public enum E_Valeur_Saisie_Def
        {
            Valeur_Par_Defaut = 1,
            Valeur_Saisie = 2
        }

    }
}
