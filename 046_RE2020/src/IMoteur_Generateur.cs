using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Commun aux générateur cu aux production stockage
    /// </summary>
    public interface IMoteur_Generateur
    {
        /// <summary>
        /// Integer link to a parent production-storage object. The type only stores it; nothing
        /// here checks that the parent exists.
        /// </summary>
        int Id_Parent_Production_Stockage { get; set; }
        /// <summary>
        /// Settable, so a generator's input data can be swapped without recreating the generator.
        /// </summary>
        NORBEMEX_Data_Generateur Data { get; set; }
        /// <summary>
        /// Settable ambient temperature, written from outside, unlike the results below, which are
        /// read-only.
        /// </summary>
        double Theta_amb { get; set; }
        E_Id_En_Gen Id_En_Gen { get; }
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
        /// <summary>
        /// Qrest through Q_cons and Taux_Charge are get-only results. Callers read them and never
        /// write them.
        /// </summary>
        double Qrest { get; }
        double Phi_vc { get; }
        double Qprelec { get; }
        double Waux_Pro { get; }
        double Pmax { get; }
        double Q_cons { get; }
        double Taux_Charge { get; }
        /// <summary>
        /// The only settable output, for the district heating and boiler cases named in the
        /// trailing comment.
        /// </summary>
        double Q_fou { get; set; } //Reseau de chaleur ou chaudiere
    }
    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    internal interface IMoteur_Generateur_Extension_Metadata
    {
        /// <summary>
        /// Internal, unlike the other public Metadata interfaces. Only this assembly and its friend
        /// assemblies can see it.
        /// </summary>
        string DataType { get; }
    }
}
