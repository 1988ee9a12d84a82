using RE2020.GARTARADecoration;
using System;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Solar heat pump system serving both ECS and heating with its own solar loop; written under
    /// the root element T5_JALVAVIK_Jalvaviksystem_DS.
    /// </summary>
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_DS")]
    public class Jalvaviksystem_DS_Data : IData_Source_Ballon_Base_Extension
        , NORBEMEX_Data_Generateur
        , IData_Service_ECS
        , IData_Service_Chauffage
        , IData_Boucle_Solaire
        , NORBEMEX_Data_Boucle_Solaire
    {

        /// <summary>
        /// Runtime link to the owning production and storage object; not written to XML, so a
        /// loaded object holds 0 here until it is set.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }

        /// <summary>
        /// Unlike the solar loop, where Rdim is fixed at 1, the count is stored and serialised
        /// here; the setter takes any int, and the range of 1 to +infini lives only in the
        /// attribute.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        /// <summary>
        /// Kept out of XML because the value is fixed and the setter is private.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Always Eau, whatever is passed to the setter.
            get => E_Id_Fluide.Eau;

            private set
            {
                // Compares with the getter, which is always Eau, so any other fluid throws; the
                // message names the object and the expected value.
                if (value != this.Id_Fl_Aval)
                    throw new Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Aval));
            }
        }

        /// <summary>
        /// Read-only and not serialised; change Fonct_Systeme to change it.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir ECS seule (3) ou Chauffage et ECS (4)", Min = "3", Max = "4")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Derived from Fonct_Systeme: 0 (ECS) gives ECS (3), and any other value, including an
            // undefined enum value, gives Chauffage_et_ECS (4).
            get => (Fonct_Systeme == E_Fonct_Systeme_Jalvavik.ECS ? RT_Types_Fonctionnements_Generateur.ECS : RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS);
        }

        /// <summary>
        /// Always 1 in ECS; the setter discards its value and nothing is written to XML.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = " Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get => 1; set { } }

        /// <summary>
        /// Always Annuel and not written to XML.
        /// </summary>
        [XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get => E_Id_Saisonnier_ECS.Annuel; private set { Id_Saisonnier_ECS = value; } }

        /// <summary>
        /// Also always 1 in heating, so ECS and heating share the same priority; the setter
        /// discards its value.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = " Indice de priorité du générateur en chaufage")]
        public int Idpriorite_Ch { get => 1; set { } }

        /// <summary>
        /// Fixed at 90, with no setter, and not serialised.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen { get => 90; }

#region T5_JALVAVIK_Jalvaviksystem_DS

        /// <summary>
        /// Degrees from south turning west: 90 is west, 180 north and 270 east.
        /// </summary>
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
        public double Alpha { get; set; }

        /// <summary>
        /// 0 is a collector facing straight up, 90 a vertical one.
        /// </summary>
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
        public double Beta { get; set; }

        /// <summary>
        /// Runtime-only and not created here, so it stays null until assigned.
        /// </summary>
        [XmlIgnore]
        public Data_Masque_Collection Masque_Collection { get; set; }

        #region NORBEMEX_Data_Generateur attributs

        // Champ hors export à l'usage du CoMETH
        [XmlIgnore]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        // Champ hors export à l'usage du CoMETH
        [XmlIgnore]
        public int[] Id_Mas { get; set; }

        /// <summary>
        /// Runtime-only; 0 after loading until set.
        /// </summary>
        [XmlIgnore]
        public int Id_Ori { get; set; }

        #endregion NORBEMEX_Data_Generateur attributs
        #endregion T5_JALVAVIK_Jalvaviksystem_DS

        #region Attributs moteur Jalvavik_Data
        /// <summary>
        /// Not serialised; false after loading until set.
        /// </summary>
        [XmlIgnore]
        public bool Is_regulateur_temperature { get; set; }

        /// <summary>
        /// Surface de capteurs solaires (superficie d'entrée) en m²
        /// </summary>
        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés) (%)
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques de la tuyauterie vers l'extérieur en W/K
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        /// <summary>
        /// Facteur d'angle d'incidence
        /// </summary>
        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        /// <summary>
        /// Rendement optique du capteur
        /// </summary>
        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du facteur optique en s/m
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }

        /// <summary>
        /// Coefficient de pertes du premier ordre du capteur en W/m².K
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du coefficient de pertes en W.s/m^3.K
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        /// <summary>
        /// Puissance du circulateur de la boucle solaire (W)
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        /// <summary>
        /// Fonctions assurées par le système (0:ECS; 1:Chauffage et ECS)
        /// </summary>
        [RentaRo_Property(Title = "Fonctions assurées par le système (0:ECS; 1:Chauffage et ECS)", Min = "0", Max = "1")]
        public E_Fonct_Systeme_Jalvavik Fonct_Systeme { get; set; }

        /// <summary>
        /// Température de consigne de chauffe de l'ECS en période hivernale (Janvier à Mars & Octobre à Décembre) (°C)
        /// </summary>
        [RentaRo_Property(Title = "Température de consigne de chauffe de l'ECS en période hivernale (Janvier à Mars & Octobre à Décembre)", Unit = "°C", Min = "30", Max = "55")]
        public double Tcons_hiver { get; set; }

        /// <summary>
        /// Température de consigne de chauffe de l'ECS en période estivale (Avril à Septembre) (°C)
        /// </summary>
        [RentaRo_Property(Title = "Température de consigne de chauffe de l'ECS en période estivale (Avril à Septembre)", Unit = "°C", Min = "30", Max = "55")]
        public double Tcons_ete { get; set; }

        /// <summary>
        /// Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)
        /// </summary>
        [RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
        public E_Statut_Performances_Jalvavik Statut_Performances { get; set; }

        /// <summary>
        /// Valeur pivot du COP (à +10/45°C)
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot du COP (à +10/45°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }

        /// <summary>
        /// Valeur pivot de la puissance absorbée (à +10/45°C) en kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +10/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }

        /// <summary>
        /// Valeur du COP à +10/65°C
        /// </summary>
        [RentaRo_Property(Title = "Valeur du COP à +10/65°C", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_10_65 { get; set; }

        /// <summary>
        /// Valeur de la puissance absorbée à +10/65°C en kW
        /// </summary>
        [RentaRo_Property(Title = "Valeur de la puissance absorbée à +10/65°C", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_10_65 { get; set; }

        /// <summary>
        /// Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut_Jalvavik Statut_Taux { get; set; }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }

        /// <summary>
        /// Puissance du circulateur pour le circuit secondaire (entre PAC et ballons) (W)
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }

        /// <summary>
        /// Typologie du système d'émission de chauffage
        /// </summary>
        [RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur_Jalvavik Typo_Emetteur_Ch { get; set; }

        #region IRT_Data_Boucle_Solaire

        // Reserve : just required by IRT_Data_Boucle_Solaire
        Data_Masque_Collection IRT_Data_Boucle_Solaire.Masque_Collection { get; }

        #endregion IRT_Data_Boucle_Solaire

        #region NORBEMEX_Data_Boucle_Solaire

        // Reserve : just required by NORBEMEX_Data_Boucle_Solaire
        NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get; set; }

        #endregion NORBEMEX_Data_Boucle_Solaire

        #endregion Attributs moteur Jalvavik_Data
    }
}
