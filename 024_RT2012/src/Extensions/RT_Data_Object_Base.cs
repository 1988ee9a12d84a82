using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RT2012;
using RentaRo;

namespace RT2012.Extensions
{

    /// <summary>
    /// Base class for all RT extensions objects
    /// </summary>
    [DataContract]
    [KnownType(typeof(Data_Object_Base))]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.RT_Data_Object_Base")]
    public abstract class Data_Object_Base
    {
        /// <summary>Indexed Data Object</summary>
        protected int m_Index;


        /// <summary>Name</summary>
        protected string m_Name = string.Empty;


        /// <summary>
        /// Description of the data
        /// </summary>
        protected string m_Description = string.Empty;


        /// <summary>Initializes an empty instanc of the Data_Object_Base class.</summary>
        public Data_Object_Base()
        {
        }

        /// <summary>Gets or sets the index.</summary>
        /// <value>The index of the Weather Data object.</value>
        [DataMember]
        public virtual int Index
        {
            // Auto-property; it does not use the m_Index field, so anything written to m_Index
            // never shows up here.
            get;
            set;
        }

        /// <summary>Gets or sets the <see cref="Name"/> of the object</summary>
        /// <value>The Name.</value>
        [DataMember]
        [RentaRo_Property(Title = "Nom de l'objet")]
        public virtual string Name
        {
            // Starts as an empty string rather than null, but the setter accepts null.
            get { return m_Name; }
            set { m_Name = value; }
        }

        /// <summary>Gets or sets the description.</summary>
        /// <value>The description.</value>
        [DataMember]
        [RentaRo_Property(Visible = 0)]
        public string Description
        {
            get { return m_Description; }
            set { m_Description = value; }
        }
    }

    /// <summary>
    /// Alternate base class name for RT extensions objects
    /// </summary>
    public abstract class Data_Objet_Base : Data_Object_Base
    {
        /// <summary>Initializes an empty instance of the Data_Objet_Base class.</summary>
        protected Data_Objet_Base()
        {
        }
    }
}
