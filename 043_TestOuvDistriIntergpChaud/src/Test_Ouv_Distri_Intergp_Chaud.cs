/*
 * Defines a test extension for hot-water intergroup distribution, published to a MEF container
 * through `Export` attributes. `Test_Ouv_Distri_Intergp_Chaud_Data` holds the user-facing
 * settings, serialized to XML under its `XmlRoot` name and tagged for display with `RentaRo`
 * attributes. The engine class `Test_Ouv_Distri_Intergp_Chaud` is paired with that data class by
 * its `DataType` export metadata, which holds the data class's full type name. When constructed,
 * the engine creates a regulation manager of type `Ges_reg_Distri_intergpe_chaud`. Its lifecycle
 * methods only print a message to the console, and its computed outputs return fixed constants.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using System;

namespace Test_Ouv_Distri_Intergp_Chaud
{
    using RT2012.Extensions.Distribution_Intergroupe_Chaud;
    using RT2012.Extensions.EspaceTampon;
    using RT2012.Extensions.Enums;
    using RT2012.Extensions.Distribution_Groupe_Chaud;

    // Classe dont la structure est imposée
    public abstract class Data_Object_Base
    {
        /// <summary>
        /// Backing field for `Index`; subclasses can also set it directly.
        /// </summary>
        protected int m_Id;

        protected string m_Name;


        public Data_Object_Base()
        {

        }

        ~Data_Object_Base()
        {

        }

        /// <summary>
        /// The setter is public, so `RentaRo` can show the name under this title and change it.
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

    }

    // Classe dont la structure est imposée
    internal abstract class Moteur_Object_Base
    {
        protected int m_Id;

        protected string m_Name;

        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// There is no setter here, unlike in `Data_Object_Base`, so only subclasses can assign
        /// `m_Name`.
        /// </summary>
        public string Name
        {
            get { return m_Name; }
        }

        public Moteur_Object_Base()
        {
            
        }

        ~Moteur_Object_Base()
        {

        }

    }

    // Classe qui hérite de la classe Data_Object_Base
    [XmlRoot("Test_Ouv_Distri_Intergp_Chaud")]
    [Export(typeof(global::RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension))]

    public class Test_Ouv_Distri_Intergp_Chaud_Data : Data_Object_Base, global::RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension
    {
        public Test_Ouv_Distri_Intergp_Chaud_Data()
        {
            
        }

        ~Test_Ouv_Distri_Intergp_Chaud_Data()
        {

        }

        /// <summary>
        /// The attribute's `Value` of "0" is the default, which the title lists as the fictive
        /// network without losses.
        /// </summary>
        [RentaRo_Group("Configuration du réseau")]
        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe "+
            "0 : réseau de distribution fictif sans pertes, "+
            "1 : réseau de distribution hydraulique, "+
            "2 : réseau de distribution hydraulique sans perte", Value = "0")]
        public RT_Type_Prim Type_Prim { get; set; }

        /// <summary>
        /// `XmlIgnore` keeps this regulation object out of the XML produced for the `XmlRoot`
        /// element, so it is not restored on deserialization.
        /// </summary>
        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }

        /// <summary>
        /// The value is an index into "projet/generation", as given by the `RentaRo_Link` path.
        /// </summary>
        [RentaRo_Group("Génération de distribution")]
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

    }

    /// <summary>
    /// Implements the regulation manager interface as plain auto-properties with no logic, so each
    /// value stays at its default until a caller assigns it.
    /// </summary>
    class Ges_reg_Distri_intergpe_chaud : IMoteur_Gestion_Regulation_Intergroupe_Chaud
    {
        // Champs de la classe"IMoteur_Gestion_Regulation_Intergroupe_Chaud"
        public double Theta_Max_Ch { get; set; }
        public RT_Type_2nd Type_Prim { get; set; }
        public IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection { get; set; }
        public double Sum_Agr_Prim { get; set; }
        public double Adess { get; set; }
        public Dictionary<int, double> Rat_Surf_Gr { get; set; }
        public Dictionary<int, double> Rat_Surf_Dess_Gr { get; set; }
        public Dictionary<int, double> Rat_Bes_Gr { get; set; }
        public double Phi_ds_req { get; set; }
        public double Qresid { get; set; }
        public double Qtot_Req { get; set; }
        public double Qnom { get; set; }
        public double Theta_Depart { get; set; }
        public double Mod_pertes { get; set; }
        public int Delta_Fonc { get; set; }
        public double Theta_air_aval_eq
        {
            // Returns 23.0 whatever the other properties hold.
            get { return 23.0; }
        }
        public void Init()
        {

        }

    }
    // Classe qui hérite de la classe Moteur_Object_Base
    [Export(typeof(IMoteur_Distribution_Intergroupe_Chaud_Extension))]
    [ExportMetadata("DataType", "Test_Ouv_Distri_Intergp_Chaud.Test_Ouv_Distri_Intergp_Chaud_Data")]
    class Test_Ouv_Distri_Intergp_Chaud : Moteur_Object_Base, IMoteur_Distribution_Intergroupe_Chaud_Extension
    {
        public Test_Ouv_Distri_Intergp_Chaud()
        {
            // Gives `Ges_Reg_Primaire_Chaud` a non-null value from construction onward; `Data` and
            // `List_Gr` stay null until they are set from outside.
            Ges_Reg_Primaire_Chaud = new Ges_reg_Distri_intergpe_chaud();
        }
        #region Methods
        public void Init()
        {
            Console.WriteLine("initialisation");
        }

        public void Initialise()
        {
            Console.WriteLine("initialisation extension");
        }

        /// <summary>
        /// The `(object, EventArgs)` signature lets this method be attached to an `EventHandler`
        /// event.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Console.WriteLine("initialisation horaire");
        }

        public void Termine(object sender, EventArgs e)
        {
            Console.WriteLine("terminer");
        }
        #endregion
        #region Extension Properties
        public NORBEMEX_Data_Distribution_Intergroupe_Chaud Data { get; set; }
        public IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
        public List<int> List_Gr { get; set; }
        /// <summary>
        /// Returns 0 for every instance.
        /// </summary>
        public int Id_Et
        {
            get { return 0; }
        }
        public double Theta_moy
        {
            get { return 23.0; }
        }
        /// <summary>
        /// Only writes "Run" to the console; no property below is recomputed, so the outputs read
        /// the same before and after a call.
        /// </summary>
        public void Run() 
        {
            Console.WriteLine("Run");
        }
        public double Phi_Sys_Prim
        {
            // Fixed at 1.0, while the loss, auxiliary and `Waux` values below are fixed at 0.0.
            get { return 1.0; }
        }

        public double B2nd { get; set; }

        public double Phi_Pertes_Vc
        {
            get { return 0.0; }
        }
        public double Phi_Aux_Vc
        {
            get { return 0.0; }
        }

        public double Waux
        {
            get { return 0.0; }
        }

        /// <summary>
        /// Starts at 0 until `Aut_Ch_Eff` is assigned.
        /// </summary>
        private int m_Aut_Ch_Eff;

        public int Aut_Ch_Eff
        {
            get { return m_Aut_Ch_Eff; }
            set { m_Aut_Ch_Eff = value; }
        }

        #endregion
    }
}
