/*
 * Wraps a single value of type T in a settable Element property. GetSchema returns null, and
 * nothing in this class reads or writes XML.
 */
using System.Xml.Serialization;
using System.Xml.Schema;

namespace RE2020
{
    public class COMETH_Data_Serialisable<T>
    {
        private T _element;

        // Constructeurs 
        public COMETH_Data_Serialisable()
        {
        }

        public COMETH_Data_Serialisable(T element)
        {
            _element = element;
        }

        #region properties
        public T Element
        {
            get { return _element; }
            set { _element = value; }
        }
        #endregion
        #region XML IO routines
        public XmlSchema GetSchema()
        {
            return null;
        }

        #endregion

    }
}
