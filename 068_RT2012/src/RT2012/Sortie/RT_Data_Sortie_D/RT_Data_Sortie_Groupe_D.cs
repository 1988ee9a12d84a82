using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Sortie.RT_Data_Sortie_E;
using System;
using System.Runtime.InteropServices;

using System.Xml.Serialization;

namespace RT2012.Sortie.RT_Data_Sortie_D
{
    /// <summary>
    /// %GROUPE%
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Groupe_D")]
    public class RT_Data_Sortie_Groupe_D : RT_Data_Sortie_Base
    {
        /// <summary>
        /// Holds O_Dies; starts at -1 in the constructor, so -1 reads as "not computed", since a
        /// real value would not be negative.
        /// </summary>
        private double m_Dies;
        private double m_Dies_ThDB;
        private double m_Dies_ThDC;
     

        /// <summary>
        /// Hourly series behind O_Tic_h; it is created in the constructor so an unfilled group
        /// serialises an empty list rather than omitting it.
        /// </summary>
        private RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_h;
        private RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_ref_h;
        
        

        /// <summary>
        /// Every collection is created here so that callers and the XML serializer can add items
        /// without checking for null first.
        /// </summary>
        public RT_Data_Sortie_Groupe_D()
        {
            m_O_Tic_h = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection();
            m_O_Tic_ref_h = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection();
            
            
            
            O_Cep_BA_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_BA_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            
            O_Q_Cef_PH_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();
            O_Q_Cep_Puits_Hydrauliques_mois = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection();

            // The three discomfort indicators start at -1, not 0, so a result that was never
            // filled stays apart from a real zero.
            m_Dies = -1;
            m_Dies_ThDB = -1;
            m_Dies_ThDC = -1;

        }

        /// <summary>
        /// The finalizer only clears references. It frees nothing the garbage collector would not
        /// free anyway, and it leaves the O_Tic_h and O_Tic_ref_h properties returning null
        /// afterwards.
        /// </summary>
        ~RT_Data_Sortie_Groupe_D()
        {
            m_O_Tic_h = null;
            m_O_Tic_ref_h = null;
   

            O_Cep_BA_mois = null;
            O_Cef_BA_mois = null;

            O_Q_Cef_PH_mois = null;
            O_Q_Cep_Puits_Hydrauliques_mois = null;

        }


        /// <summary>
        /// Type brut O_Shon_RT : Surface
        /// </summary>
        public double O_Shon_RT { get; set; }

        /// <summary>
        /// Type brut O_SHAB : Surface
        /// </summary>
        public double O_SHAB { get; set; }

        /// <summary>
        /// Type brute : Surface
        /// </summary>
        public double O_SURT { get; set; }

   
        /// <summary>
        /// Type brut O_Dies : Sans_Dimension
        /// </summary>
        public Double O_Dies {
            get
            { return m_Dies; }
            set
            { m_Dies = value; }

        }
        /// <summary>
        /// Type brut O_PPDMoyen : Sans_Dimension
        /// </summary>
        public double O_PPDMoyen { get; set; }

        /// <summary>
        /// Type brut O_NbDegresHeures : Degre_heure(Mois)
        /// </summary>
        public double O_NbDegresHeures { get; set; }

        /// <summary>
        /// Type brut O_Dies_ThDB : Sans_Dimension
        /// </summary>
        public Double O_Dies_ThDB {
            get
            { return m_Dies_ThDB; }
            set
            { m_Dies_ThDB = value; }

        }
 

        /// <summary>
        /// Nombre de degrés heures ThDB
        /// Type brut O_NbDegresHeures : Degre_heure(Mois)
        /// </summary>
        public double O_NbDegresHeures_ThDB { get; set; }
        /// <summary>
        ///  % ppd moyen ThDB
        /// Type brut O_PPDMoyen : Sans_Dimension
        /// </summary>
        public double O_PPDMoyen_ThDB { get; set; }


        /// <summary>
        /// Type brut O_Dies_ThDC : Sans_Dimension
        /// </summary>
        public Double O_Dies_ThDC {
            get
            { return m_Dies_ThDC; }
            set
            { m_Dies_ThDC = value; }

        }

        /// <summary>
        /// Nombre de degrés heures ThDC
        /// Type brut O_NbDegresHeures : Degre_heure(Mois)
        /// </summary>
        public double O_NbDegresHeures_ThDC { get; set; }
        /// <summary>
        ///  % ppd moyen ThDC
        /// Type brut O_PPDMoyen : Sans_Dimension
        /// </summary>
        public double O_PPDMoyen_ThDC { get; set; }




        /// <summary>
        /// Type d'entier O_DebutConfAdapt : No_jour_j
        /// </summary>
        public Int32 O_DebutConfAdapt { get; set; }

        /// <summary>
        /// Type d'entier O_FinConfAdapt : No_jour_j
        /// </summary>
        public Int32 O_FinConfAdapt { get; set; }

        /// <summary>
        /// Type d'entier O_Nb_h_inconf : Nb_Heure(Annee)
        /// </summary>
        public Int32 O_Nb_h_inconf { get; set; }

        /// <summary>
        /// Type d'entier O_Nb_h_inconf_1 : Nb_Heure(Annee)
        /// </summary>
        public Int32 O_Nb_h_inconf_1 { get; set; }

        /// <summary>
        /// Type d'entier O_Nb_h_inconf_2 : Nb_Heure(Annee)
        /// </summary>
        public Int32 O_Nb_h_inconf_2 { get; set; }

        /// <summary>
        /// O_Type_Groupe has no initial value, so it holds the enum's zero value until it is set.
        /// </summary>
        public E_Type_Groupe O_Type_Groupe { get; set; }     
      
        /// <summary>
        /// O_Tic_h and O_Tic_ref_h both write their items as "Sortie_Horaire"; the outer array
        /// element, taken from the property name, is what tells the two series apart in the XML.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_h
        {
            get {
                return m_O_Tic_h;
            }
            // The setter accepts null. The serializer then writes no element, and readers of
            // O_Tic_h must handle the missing collection.
            set {
                m_O_Tic_h = value;
            }
        }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_ref_h
        {
            get
            {
                return m_O_Tic_ref_h;
            }
            set
            {
                m_O_Tic_ref_h = value;
            }
        }


        



        /// <summary>
        /// Somme annuelle des consommations de chauffage du ou des systèmes collectifs.
        /// Type brut O_Cef_BA_annuel : Energie(kWh)
        /// </summary>
        public double O_Cef_BA_annuel { get; set; }
        /// <summary>
        /// Somme annuelle des besoins de chauffage du ou des systèmes collectifs.
        /// Type brut O_Cep_BA_annuel : Energie(kWh)
        /// </summary>
        public double O_Cep_BA_annuel { get; set; }

        /// <summary>
        /// The monthly collections use auto-properties. The constructor is the only place they are
        /// created, so any new monthly property needs a matching line there.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cep_BA_mois { get; set; }
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Cef_BA_mois { get; set; }



        /// <summary>
        /// Somme annuelle des consommations auxiliaires des Puits Hydrauliques.
        /// Type brut O_Q_Cef_Puits_Hydrauliques_annuel : Energie(kWh)
        /// </summary>
        public double O_Q_Cef_Puits_Hydrauliques_annuel { get; set; }

        /// <summary>
        /// Somme annuelle des consommations auxiliaires des Puits Hydrauliques.
        /// Type brut O_Q_Cep_Puits_Hydrauliques_annuel : Energie(kWh)
        /// </summary>
        public double O_Q_Cep_Puits_Hydrauliques_annuel { get; set; }



        /// <summary>
        /// The monthly auxiliary collection is named O_Q_Cef_PH_mois while its annual total is
        /// O_Q_Cef_Puits_Hydrauliques_annuel. Renaming either one changes its XML element name.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Q_Cef_PH_mois { get; set; }

        [XmlArray, XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle))]
        public RT_Data_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection O_Q_Cep_Puits_Hydrauliques_mois { get; set; }






    }
}
