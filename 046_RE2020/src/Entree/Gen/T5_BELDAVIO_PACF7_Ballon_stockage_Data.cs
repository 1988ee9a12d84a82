using RE2020.Entree.Interfaces;
using RE2020.Extensions;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
using RE2020.Extensions.Production_Stockage;
using System;
using System.ComponentModel.Composition;
using System.Collections.Generic;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.PlugOut.Data;
using RE2020.Extensions.Production_Stockage.Data.Ballon_Base;
using RE2020.Extensions.Production_Stockage.Data.COMETH;
using RE2020.Entree.Gen;
using RE2020.Entree.Enums;
using RE2020.Extensions.Production_Stockage.Data;
using RE2020.Entree.gen;


namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Production de la BELDAVIO PAC F7
    /// </summary>
    
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRootAttribute("T5_BELDAVIO_PACF7_Ballon_stockage")]
    public class T5_BELDAVIO_PACF7_Ballon_stockage_Data : IData_Production_Stockage_Extension
    {
        internal T5_gestion_regulation_base_ballon gestion_base;
        /// <summary>
        /// Neither the constructor nor any member shown here reads or assigns this field.
        /// </summary>
        public T5_BELDAVIO_PACF7_Ballon_stockage_Data()
        {
            // XmlSerializer calls this constructor before it reads the elements. The two
            // collections therefore start out empty rather than null, and stay empty when the XML
            // has no matching element.
            gestion_base = new T5_gestion_regulation_base_ballon();
            Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
            Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
        }

        /// <summary>
        /// This value is not saved in the XML, so after loading it is 0 until the owner assigns it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }


        /// <summary>
        /// Le nom du stockage eau chaude associé au ballon
        /// </summary>
        [RentaRo_Property(Title ="Nom de l'objet", Unit ="-",Min="0",Max="+infini")]
        public string Name { get; set; }

        /// <summary>
        /// L'index du stockage eau chaude associé au ballon
        /// </summary>
        [RentaRo_Property(Title = "Identificateur unique de l'objet", Unit = "-", Min = "0", Max = "+infini")]
        public int Index { get; set; }


        
        /// <summary>
        /// Nombre d'équipement identique. Doit valoir 1.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Rdim",Unit="-",Min="1", Max="1")]
        public int Rdim { get { return 1; } set { ; } }


        /// <summary>
        /// Fonction du générateur. doit valoir ECS(3)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Id_Fou_Gen")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get {
                // This is a read-only property, so it is never read from XML. It always reports
                // ECS, whatever the file contains.
                return RT_Types_Fonctionnements_Generateur.ECS;
            } }

        /// <summary>
        /// Indice de priorité d'appel du générateur en ECS. Valeur entière.
        /// </summary>
        [RentaRo_Property(Title ="Priorité ECS",Unit ="-", Min ="1", Max ="+infini")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// Fluide amont. Doit valoir "Eau"(1)
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Type de fluide amont")]
        public RT_Id_Fl_Amont Id_Fl_Amont {
            // The upstream and downstream fluids are both fixed to water, but they use different
            // enum types (RT_Id_Fl_Amont here, E_Id_Fluide for the downstream one). Do not swap
            // one for the other.
            get { return RT_Id_Fl_Amont.Eau; }
            
        }

        /// <summary>
        /// Fluide aleval. Doit valoir "Eau"(1)
        /// </summary>
        [RentaRo_Property(Title = "Fluide aval : eau")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval {
            get { return E_Id_Fluide.Eau; }
        }

        /// <summary>
        /// Type de production de ECS. doit valoir 4
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Type de production avec stockage", Unit = "-", Min = "1", Max = "5")]
        public E_type_prod Type_prod_stockage {
            get {
                // The production type is fixed. The tank is always modelled as a base plus a
                // backup, which is why both the base and backup source collections exist.
                return E_type_prod.Ballon_Solaire_Base_Appoint;
            }
        }


        /// <summary>
        /// Statut du coefficient de pertes thermiques du ballon d'eau chaude:1: valeur par défaut, 2: valeur justifiée,3: valeur certifiée,
        /// </summary>
        [RentaRo_Property(Title ="Statut du coefficient de pertes thermiques du ballon d'eau chaude, 1: valeur par défaut, 2: valeur justifiée, 3: valeur certifiée")]
        public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_UA_s { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques du ballon
        /// </summary>
        [RentaRo_Property(Title ="Coefficient de pertes thermiques du ballon d'eau chaude",Unit ="W/K",Min ="0",Max ="+infini")]
        public double UA_s { get; set; }

        /// <summary>
        /// Volume du ballon d'eau chaude
        /// </summary>
        [RentaRo_Property(Title ="Volume total du ballon d'eau chaude",Unit ="litre",Min ="0", Max = "+infini")]
        public double V_tot { get; set; }


        /// <summary>
        /// Priorité d'appel du générateur en CH
        /// </summary>
        [XmlIgnore]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Stockage/ballon d'appoint de l'eau chaude
        /// </summary>
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }

        /// <summary>
        /// Stockage de l'eau chaude opur le chauffage
        /// </summary>
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }

        /// <summary>
        /// Id_Fou_Sto
        /// </summary>
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            // Storage function is fixed to ECS, matching Id_Fou_Gen.
            get { return RT_Id_FouGen_Mode1.ECS; } 
        }



        /// <summary>
        /// Chaine d'objets de type Assemblage_Echangeur_Ecs_Ballon
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

            }
}
