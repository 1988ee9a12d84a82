/*
 * Abstract base that stores nothing itself: Name and Index read and write the wrapped
 * m_generateur, so a subclass must assign m_generateur before either property is used, or a
 * NullReferenceException results.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;

using RentaRo;
using RT2012.Extensions;



namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon")]
    public abstract class RT_Data_Source_Ballon : RT_Data_Generateur
    {
        #region Variables membres

        protected internal RT_Data_Generateur m_generateur;

        public override string Name
        {
            get { return m_generateur.Name; }
            set { m_generateur.Name = value; }
        }

        public override int Index
        {
            get { return m_generateur.Index; }
            set { m_generateur.Index = value; }
        }

        #endregion
    }
}
