/*
 * Pairs a data class with an engine class to form a sample solar-loop extension that MEF exports
 * under the solar-loop PCAD contracts. The data class holds the user inputs: azimuth Alpha, tilt
 * Beta and a mask collection. These are serialized under the XmlRoot, while engine-internal values
 * are excluded from the XML. The engine finds its data class through the ExportMetadata "DataType"
 * string, which must match the data class's full name. Every engine method only writes a line to
 * the console, and every output property returns a constant.
 */
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using System.Xml.Serialization;
using System;

namespace Test_Boucle_Solaire_ProdCAD
{
    /// <summary>
    /// Définition des données de l'extension
    /// </summary>
    /// <remarks>
    /// L'attribut Export doit être défini sur le contrat RT2012.Extensions.IData_Boucle_Solaire_ProdCAD_Extension
    /// </remarks>
    [Export(typeof(IData_Boucle_Solaire_ProdCAD_Extension)), XmlRoot("Test_Boucle_Solaire_ProdCAD")]
    public class Test_Boucle_Solaire_ProdCAD_Data : Data_Object_Base, IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire
    {
        /// <summary>
        /// Starts at 1 so that Rdim has a value before the host assigns one.
        /// </summary>
        private int m_Rdim = 1;

        public Test_Boucle_Solaire_ProdCAD_Data()
        { }
        ~Test_Boucle_Solaire_ProdCAD_Data()
        { }

        //##########  Données d'entrées utilisateurs ##########
        //NORBEMEX_Data_Boucle_Solaire
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0",
            Min = "0", Max = "360")]
        public double Alpha { get; set; }

        /// <summary>
        /// The Min and Max bounds are declared only in the attribute, and the auto-property setter
        /// accepts any double.
        /// </summary>
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0",
            Min = "0", Max = "90")]
        public double Beta { get; set; }
        //NORBEMEX_Data_Boucle_Solaire

        //IRT_Data_Boucle_Solaire
        public Data_Masque_Collection Masque_Collection { get; set; }
        //IRT_Data_Boucle_Solaire








        //########## Données d'entrées interne moteur ##########
        #region "NORBEMEX_Data_Boucle_Solaire implementation"
        [XmlIgnoreAttribute]
        public bool Is_regulateur_temperature { get; set; }
        #endregion

        #region "IRT_Data_Boucle_Solaire implementation"
        /// <summary>
        /// Engine-side inputs such as these are marked XmlIgnore, so saving the data keeps Name,
        /// Index, Alpha, Beta and Masque_Collection but not these values.
        /// </summary>
        [XmlIgnoreAttribute]
        public int[] Id_Mas { get; set; }
        [XmlIgnoreAttribute]
        public int Id_Ori { get; set; }

        /// <summary>
        /// Kept apart from the user-facing Masque_Collection above and not written to the XML.
        /// </summary>
        [XmlIgnoreAttribute]
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
        #endregion

        [XmlIgnoreAttribute]
        public int Rdim
        {
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }

        [XmlIgnoreAttribute]
        public E_Id_Fluide Id_Fl_Aval
        {
            // The downstream fluid is always water, and there is no setter to change it.
            get { return E_Id_Fluide.Eau; }
        }

        [XmlIgnoreAttribute]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Returns the same hot-water value as the engine's Id_Fou_Gen.
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }
    }

    /// <summary>
    /// Définition du moteur
    /// </summary>
    /// <remarks>
    /// Les attributs Export et ExportMetadata doivent être définis
    /// </remarks>
    [ExportMetadata("DataType", "Test_Boucle_Solaire_ProdCAD.Test_Boucle_Solaire_ProdCAD_Data"),
    Export(typeof(IMoteur_Boucle_Solaire_ProdCAD_Extension))]
    class Test_Boucle_Solaire_ProdCAD : Moteur_Object_Base, IMoteur_Boucle_Solaire_ProdCAD_Extension, IMoteur_Service_ECS
    {
        /// <summary>
        /// A public parameterless constructor lets MEF create the exported part without an
        /// importing constructor.
        /// </summary>
        public Test_Boucle_Solaire_ProdCAD()
        { }

        /// <summary>
        /// Init, Initialise, Init_OnNewHour and Termine only log a message and change no state.
        /// </summary>
        public void Init()
        {
            Console.WriteLine("initialisation");
        }

        public void Initialise()
        {
            Console.WriteLine("initialisation extension");
        }

        /// <summary>
        /// The (sender, EventArgs) signature lets this method and Termine be attached directly as
        /// event handlers.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            Console.WriteLine("initialisation horaire");
        }

        public void Termine(Object sender, EventArgs e)
        {
            Console.WriteLine("terminer");
        }

        #region IMoteur_Boucle_Solaire Members
        /// <summary>
        /// Stored for the host and not read anywhere in this class.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }

        /// <summary>
        /// Ambient temperature is kept but not used by Run_Ecs.
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Fixed values that the host reads to classify this generator: electricity (its own
        /// consumption, none), hot-water operation.
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Electricite; }
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }

        public double Qrest
        {
            get { return 0D; }
        }
        #endregion

        #region Données de sortie
        /// <summary>
        /// These outputs are constant zeros, so they read the same before and after Run_Ecs.
        /// </summary>
        public double Phi_vc
        {
            get { return 0; }
        }

        public double Qprelec
        {
            get { return 0; }
        }

        public double Waux_Pro
        {
            get { return 0; }
        }

        public double Pmax
        {
            get { return 0; }

        }

        public double Q_cons
        {
            get { return 0; }
        }

        public double Taux_Charge
        {
            get { return 0; }
        }
        public double Q_fou
        {
            get { return 0; }
        }
        #endregion

        /// <summary>
        /// Stored only, and no computation here reads it.
        /// </summary>
        public double Isr_star { get; set; }

        #region IMoteur_Boucle_Solaire_ProdCAD Members

        public int Id_Ori { get; set; }

        public int[] Id_Mas { get; set; }

        /// <summary>
        /// Engine-side mask view, typed IMoteur_Masque_Collection rather than the data class's
        /// Data_Masque_Collection.
        /// </summary>
        public IMoteur_Masque_Collection Masque_Collection { get; set; }

        public double p_sol { get { return 0; } }

        public double p_p { get { return 0; } }


        /// <summary>
        /// Settable by the host but never consulted by Run_Ecs.
        /// </summary>
        public int IdEcs_Seul { get; set; }

        public double R_fonctecs { get { return 0; } }

        public double Pn_Gen_Ecs { get { return 0; } }

        /// <summary>
        /// An empty consumption: the sample uses no energy (the engine adds it to the PCAD's
        /// consumption each hour).
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; } = new RT_Consommations_Energies();

        /// <summary>
        /// Ignores all three arguments: for example, aQreq = 500 with any temperature and ratio
        /// still logs "run ECS" and returns 0.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Console.WriteLine("run ECS");
            return 0;
        }
        #endregion
    }
}
