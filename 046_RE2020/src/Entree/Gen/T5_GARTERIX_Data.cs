/*
 * Holds the input data of a generator that supplies heating only, marked in its summary as working
 * by Joule effect. The user sets the maximum power, the count of identical units and the heating
 * and hot-water priority indices through properties backed by private fields. The operating mode,
 * the downstream fluid and the maximum outlet temperature are fixed by getter-only properties that
 * take no input. MEF exports the class under IData_Generateur_Instantane_Extension so a host can
 * discover it, and XmlSerializer reads and writes it under the root element
 * T5_GARTERIX_Gen_Effet_Joule.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// The Export lets a MEF container find this type among other instant-generator extensions, and
    /// XmlRoot names the XML element, which differs from the class name.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_GARTERIX_Gen_Effet_Joule")]
    public class T5_GARTERIX_Data : RT_Data_Generateur, IData_Generateur_Instantane_Extension
    {
        #region Variables membres

        internal RT_Data_Generation generationParentData;

        // DonneeGenerale
        
        [SuppressMessage("Style", "IDE1006:Nommage des styles", Justification = "<En attente>")]
        protected int m_Rdim;

        // Caracteristiques garterix
        private double m_Pmax;
        private int m_Idpriorite_Ch;
        private int m_Idpriorite_Ecs;

        // Echangeur puits climatique
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;
        private RT_Valeur_Declaree_Defaut m_Statut_Val_GUE_Pivot;
        private E_Temperatures_Aval_Air_Extrait_Air_Recycle m_Theta_Aval_Air_Exterieur_Air_Recycle;
        private E_Temperatures_Amont_Air_Extrait_Air_Recycle m_Theta_Amont_Air_Exterieur_Air_Recycle;
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Paux_uext_Pivot;

        private E_Existe_Valeur_Certifiee m_Statut_Donnee_PC;
        private double m_Val_Cop;
        private double m_Val_Pabs;
        private double[,] m_Pabs;
        private double[,] m_Performance;
        private double[,] m_COR;
        private double m_Val_Pabs_Pivot;
        private double m_Val_GUE_Pivot;
        private double m_Val_Paux_uext_Pivot;
        private double[,] m_Paux_uext;

        private double[,] m_Statut;



        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch;
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch;

        #endregion


        #region Proprietes

        // DonneeGenerale

        /// <summary>
        /// Nom
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }

        /// <summary>
        /// Index
        /// </summary>
        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        /// <summary>
        /// Pmax
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance maximale du générateur électrique", Value = "0", Min = "0", Unit = "kW")]
        public double Pmax
        {
            // Stores any value, negatives included; the Min of 0 in the attribute is editor
            // metadata and is not enforced here.
            get { return m_Pmax; }
            set { m_Pmax = value; }
        }


        /// <summary>
        /// Rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Overrides the base-class count; like Pmax, it accepts 0 or negative values even
            // though the attribute gives Min 1.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        [RentaRo_Group("Mode de fonctionnement")]
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Always returns Chauffage_Seul, whatever the input; the editor range with Min and Max
            // both 1 allows only that single value.
            get { return RT_Types_Fonctionnements_Generateur.Chauffage_Seul; }
        }

        /// <summary>
        /// Idpriorite_Ch
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1", Unit = "-")]
        public int Idpriorite_Ch
        {
            // Plain pass-through to the field, with no check against the attribute's Min of 1.
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Idpriorite_Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return m_Idpriorite_Ecs; }
            set { m_Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Id_Fl_Amont
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }


        #endregion
        /// <summary>
        /// caractéristiques de générateurs à effet joule
        /// </summary>

        #region Proprietes Caractéristiques Garterix



        /// <summary>
        /// Theta_max_av_IGen
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // The value is fixed in code and is excluded from XML, so a saved file cannot change
            // it.
            get { return 90; }
        }

        /// <summary>
        /// Id_Fl_Aval
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Fixed downstream fluid that the user cannot select; like the temperature above, it
            // is neither serialized nor editable.
            get { return E_Id_Fluide.Vecteur_Normalise_Chaud; }
        }

        #endregion



        #region Constructeur
        /// <summary>
        /// Leaves every field at its default, so Rdim starts at 0 rather than the 1 given as Value
        /// in its attribute, unless something that reads those attributes applies the default.
        /// </summary>
        public T5_GARTERIX_Data() { }
        ~T5_GARTERIX_Data() { }
        #endregion
    }
}
