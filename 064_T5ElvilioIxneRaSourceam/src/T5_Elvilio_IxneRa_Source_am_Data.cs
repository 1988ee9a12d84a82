using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RentaRo;

namespace T5_Elvilio_IxneRa_Source_am
{
    /// <summary>
    /// Description du composant T5_Elvilio_IxneRa_Source_am
    /// </summary>

    [Export(typeof(IData_Source_Amont_Extension))]
    [XmlRoot("T5_Elvilio_IxneRa_Source_am")]
    public class T5_Elvilio_IxneRa_Source_am_Data : IData_Source_Amont_Extension
    {
        private RT_Type_Fluide _Id_Fl_Amont;

        /// <summary>
        /// Not serialized. The getter always returns Air and ignores the backing field, so this
        /// component's upstream fluid is fixed.
        /// </summary>
        [XmlIgnore]
        public RT_Type_Fluide Id_Fl_Amont
        {
            get { return RT_Type_Fluide.Air; }
            private set { this._Id_Fl_Amont = value; }
        }

        private RT_Types_Source_Amont_Air _Source_Amont_Air;

        /// <summary>
        /// Not serialized. It always reports Air_Extrait (extract air) as the upstream air source type, whatever the
        /// backing field holds.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get { return RT_Types_Source_Amont_Air.Air_Extrait; }
            private set { this._Source_Amont_Air = value; }
        }

        private RT_Source_Amont_Eau _Source_Amont_Eau;

        /// <summary>
        /// Not serialized. It always reports Sans_objet as the water source type.
        /// </summary>
        [XmlIgnore]
        public RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return RT_Source_Amont_Eau.Sans_objet; }
            private set { this._Source_Amont_Eau = value; }
        }

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public Int32 Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// One-based index of the single-flow extract ventilation unit this recovery source is
        /// attached to. The default is 1 and there is no upper bound.
        /// </summary>
        [RentaRo_Property(Title = "Indice de la ventilation mécanique de type Simple Flux Extraction connectée au récupérateur", Unit = "-",
            Value = "1", Min = "1", Max = "+infini")]
        public Int32 Id_SF_Extraction { get; set; }
        
        public T5_Elvilio_IxneRa_Source_am_Data()
        {

        }

    }
}
