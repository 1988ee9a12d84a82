using System;
using System.Xml.Serialization;
using System.Xml.Schema;

namespace RT2012.Extensions
{
    /// <summary>
    /// Collection Liste template base class for all RT Extensions
    /// Contains single RT element XML Object to be used on Serialization
    /// </summary>
    /// <typeparam name="T">RT element Type</typeparam>
    public class COMETH_Data_Serialisable<T>
    {
        /// <summary>
        /// Starts at default(T), so a wrapper created with no argument returns null or zero until
        /// Element is set.
        /// </summary>
        private T _element = default(T);

        public COMETH_Data_Serialisable()
        {
        }

        public COMETH_Data_Serialisable(T element)
        {
            _element = element;
        }

        public T Element
        {
            get
            {
                return _element;
            }
            set
            {
                _element = value;
            }
        }

        /// <summary>
        /// Returning null is the expected answer when the XML schema is not supplied by this
        /// method.
        /// </summary>
        public XmlSchema GetSchema()
        {
            return (null);
        }
    }
}
