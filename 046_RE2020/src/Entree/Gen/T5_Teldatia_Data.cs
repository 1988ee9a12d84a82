/*
 * Holds the input record for one thermodynamic ECS generator that serves as a base source for a
 * tank. The container discovers it through the IData_Source_Ballon_Base_Extension export, and it
 * is read from an XML element named T5_TELDATIA_CET_Edel_Eau. Several interface members are marked
 * XmlIgnore and have getters that return constants without reading their backing fields, so
 * whatever a setter stores is never returned. The performance, regulation and temperature-limit
 * properties are plain serialized values whose ranges and default hints sit in their
 * RentaRo_Property attributes.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Teldatia;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{

    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_TELDATIA_CET_Edel_Eau")]
    public class T5_Teldatia_Data :
        IData_Source_Ballon_Base_Extension,
        NORBEMEX_Data_Generateur,
        IRT_Data_Source_Ballon_Base,
        IRT_Data_Generateur,
        IData_Extension,
        IData_Generateur_Thermodynamique,
        IData_Service_ECS,
        IData_Service_Chauffage
    {

        public T5_Teldatia_Data()
        {
        }

        ~T5_Teldatia_Data()
        {
        }

        /// <summary>
        /// The getter of Id_Fl_Aval does not read this field.
        /// </summary>
        private E_Id_Fluide _Id_Fl_Aval;

        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // This property always reads Eau, whatever was passed to the private setter.
            get => E_Id_Fluide.Eau;
            private set => _Id_Fl_Aval = value;
        }

        private RT_Types_Fonctionnements_Generateur _Id_Fou_Gen;

        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get => RT_Types_Fonctionnements_Generateur.ECS;
            private set => _Id_Fou_Gen = value;
        }

        private double _Theta_max_av_IGen;

        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // This property always reads 100, regardless of _Theta_max_av_IGen.
            get => 100;
            private set => _Theta_max_av_IGen = value;
        }

        private RT_Id_Fl_Amont _Id_Fl_Amont;

        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The upstream fluid always reads Fluide_interne.
            get => RT_Id_Fl_Amont.Fluide_interne;
            private set => _Id_Fl_Amont = value;
        }

        private int _Rdim;

        /// <summary>
        /// The setter is public but the getter always returns 1, so a value assigned here, such as
        /// 3, still reads back as 1.
        /// </summary>
        [XmlIgnore]
        public int Rdim
        {
            get => 1;
            set => _Rdim = value;
        }

        private int _Id_Source_Amont;

        [XmlIgnore]
        public int Id_Source_Amont
        {
            // Id_Source_Amont always reads 0.
            get => 0;
            private set => _Id_Source_Amont = value;
        }

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Unlike Jalvavik_Data, where the priorities are fixed at 99 and 1, both priorities here
        /// are settable and serialized.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get; set; }




        /// <summary>
        /// The range is 20 to 35 °C. The lowercase property name is also the default XML element
        /// name.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale annuelle de la source amont", Unit = "°C", Min = "20", Max = "35")]
        public double theta_max_source
        {
            get; 
            set; 
        }

        /// <summary>
        /// The Value entries in these attributes are default hints. Here the default is 3, within
        /// the range 1 to 3.
        /// </summary>
        [RentaRo_Property(Title = "Mode de régulation de la température du réseau de chauffage du groupe", Unit = "-", Value = "3", Min = "1", Max = "3")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get; set; }

        /// <summary>
        /// This status scale runs from 1 (certified) to 4 (default), whereas the statuses in
        /// Jalvavik_Data start at 0.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur certifiée, 2: valeur justifiée, 3: valeur déclarée, 4: valeur par défaut", Value = "1", Min = "1", Max = "4")]
        public E_Valeur_Certifiee_Justifiee_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }

        [RentaRo_Property(Title = "Valeur pivot de la performance (COP ou EER) en ECS", Value = "0", Min = "0")]
        public double Val_Cop_Ecs { get; set; }

        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée des machines en ECS", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs { get; set; }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        /// <summary>
        /// LRcontmin is a load ratio from 0 to 1, while its correction CCP_LRcontmin may go up to
        /// 2.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin { get; set; }

        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin { get; set; }

        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
        public double Taux { get; set; }


        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        [RentaRo_Group("Températures limites de fonctionnement")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }

        /// <summary>
        /// The maximum downstream temperature has a Min of 0. The minimum upstream temperature
        /// below it has no Min, so negative temperatures pass its range metadata.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get; set; }

        /// <summary>
        /// Indice de production ou stockage si le groupe fait partie d'une unité de production.
        /// </summary>
        public int Id_Parent_Production_Stockage {
            // Unlike the same property in the two Jalvavik classes, this one has no XmlIgnore, so
            // it is written to and read from XML.
            get; set;
        }
    }
}
