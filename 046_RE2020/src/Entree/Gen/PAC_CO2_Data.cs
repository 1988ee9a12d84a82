using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RE2020.Extensions.Enums;
using RE2020.Extensions;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
using RE2020.Extensions.Production_Stockage;
using RentaRo;
using RE2020.Entree.Gen;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Description des données d'entrée de la pommpe à chaleur
    /// </summary>

    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_LORMEVEX_PAC_CO2")]
    public class PAC_CO2_Data : IData_Generateur_Thermodynamique, IData_Source_Ballon_Base_Extension,IData_Service_ECS
    {
        #region Interface IData_Source_Ballon_Base_Extension
        /// <summary>
        /// Référence le stockage/ballon associé à la source amont
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
        #endregion


        /// <summary>
        /// Valeur indiquant le type de fluide amont associé au générateur thermodynamique
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide amont. Doit valoir Air(2)", Min = "2", Max = "2")]
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Air; } private set { if(value != Id_Fl_Amont) { throw new Exception(string.Format("Id_Fl_Amont non valide dans {0}, voulu={1}",Name, Id_Fl_Amont)); } } }

        /// <summary>
        /// Identifiant de la source amont associé
        /// </summary>
        [RentaRo_Property(Title = "Identifiant de la source amont")]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// Index du générateur
        /// </summary>
        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        /// <summary>
        /// Le nom du générateur associé
        /// </summary>
        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// Nombre d'équipements identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques",Min ="1", Max="+infini")]
        public int Rdim { get; set; }

        /// <summary>
        /// Indiquer le type de fluide à l'aval du générateur
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } private set { if (value != Id_Fl_Aval) { throw new Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", Name, Id_Fl_Aval)); } } }

        /// <summary>
        /// Fonction de sortie du générateur
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } private set { if (value != Id_Fou_Gen) { throw new Exception(string.Format("Id_Fou_Gen non valide dans {0}, voulu={1}", Name, Id_Fou_Gen)); } } }

        /// <summary>
        /// Indiquer l'indice de priorité d'appel du générateur en ECS
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs { get { return 1; } set { } }


        #region Interface IData_Service_ECS
        /// <summary>
        /// Matrice des performances associées au fonctionnement en mode ECS du générateur. Redim = nombre de puissance (1)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance { get; set; }
        
        /// <summary>
        /// Matrice des puissances électriques absorbées associées au fonctionnement en mode ECS du générateur. Redim = nombre de puissance (1)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs { get; set; }
        
        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) associés à chaque performance. Redim = nombre de puissance (1)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR { get; set; }

        /// <summary>
        /// Valeurs des températures aval associées à chaque courbes de performances
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval Theta_Aval { get; set; }

        /// <summary>
        /// Valeurs des températures amont associées à chaque courbes de performances
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont Theta_Amont { get; set; }

        /// <summary>
        /// Statut des données de performances : certifiées, mesurées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee { get; set; }


        /// <summary>
        /// Valeur pivot de la performance (COP)
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop { get; set; }
        
        /// <summary>
        /// Valeur pivot de la performance en puissance absorbée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs { get; set; }
        /// <summary>
        /// Statut de la valeur pivot en mode ECS : déclarée ou par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_CO2 Statut_Val_Pivot { get; set; }

        /// <summary>
        /// Statut de la valeur du taux sous forme de nombre entier.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }
        
        /// <summary>
        /// Part de puissance des auxiliaires
        /// </summary>
        [RentaRo_Property(Title = "Part de puissance des auxiliaires", Min = "0", Max = "1")]
        public double Taux { get; set; }
        
        /// <summary>
        /// Type de fonctionnement du compresseur
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur_CO2 Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Logique de relation entre les performances en charge partielle et performances au point de fonctionnement nominal
        /// </summary>
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut_CO2 Statut_Fonct_Part { get; set; }
        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }
        /// <summary>
        /// Valeur traduisant le taux de charge minimal
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin { get; set; }
        /// <summary>
        /// Correction de performances en fonction de la charge à la charge minimale du système en fonctionnement continu
        /// </summary>
        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin { get; set; }

        #endregion
    }
}
