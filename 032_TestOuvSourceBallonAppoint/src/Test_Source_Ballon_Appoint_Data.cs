using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace Test_Ouv_Source_Ballon_Appoint
{
    /// <summary>
    /// The same XML root name as the engine class, so both serialize under one element name.
    /// </summary>
    [XmlRoot("Test_Source_Ballon_Appoint")]
    [Export(typeof(IData_Source_Ballon_Appoint_Extension))]
    public class Test_Source_Ballon_Appoint_Data : IData_Source_Ballon_Appoint_Extension
    {
        public int Index { get; set; }


        [RentaRo_Property(
           Title = "Nom de l'objet"
           )]
        public string Name { get; set; }


        /// <summary>
        /// At least one generator is required; the default answer is a single generator.
        /// </summary>
        [RentaRo_Property(
            Title = "Nombre de générateurs identiques",
            Value = "1", //Value contient la réponse par défaut de cette variable
            Min = "1"
            )]
        public int Rdim { get; set; }

        /// <summary>
        /// ID du fluide utilise par le generateur.
        /// </summary>
        [RentaRo_Property(
            Title = "ID Fluid Aval",
            Value = "1", //Value contient la réponse par défaut de cette variable
            Min = "1"
            )]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Read-only: the downstream fluid is always hot water, whatever the entered value.
            get { return E_Id_Fluide.Eau; }
        }

        [RentaRo_Property(
            Title = "RT_Types_Fonctionnements_Generateur",
            Value = "1", //Value contient la réponse par défaut de cette variable
            Min = "1"
            )]
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Read-only and always heating and hot water, the same value the engine class reports.
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            }
        }

        #region IRT_Data_Source_Ballon_Appoint_Extension membres


        /// <summary>
        /// Id de la source amont, qui va fournir l'énergie au générateur
        /// </summary>
        [RentaRo_Link(
            Title = "Identifiant de la source amont",
            Link = "projet/generation/source_amont"
            )]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// ID fluid amont (EC ou AC court circuit)
        /// </summary>
        [RentaRo_Property(
            Title = "ID Fluid amont ",
            Value = "1", //Value contient la réponse par défaut de cette variable
            Min = "1"
            )]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // No upstream fluid here (short-circuit case).
            get { return RT_Id_Fl_Amont.Sans_objet; }
        }
        /// <summary>
        /// Parametre d'entree de type indice de priorité en Ecs
        /// </summary>
        [RentaRo_Property(
            Title = "Indice de priorité en Ecs",
            Value = "1", //Value contient la réponse par défaut de cette variable
            Min = "1"
            )]
        public int Idpriorite_Ecs { get; set; }
        #endregion
    }
}
