using System;

namespace RT2012.Extensions
{
    /// <summary>Base class for RT Moteur Objects</summary>
    /// <remarks>Provides base Class for all RT engine extensions classes</remarks>
	public abstract class Moteur_Object_Base
	{
        /// <summary>Index field</summary>
        protected int m_Id;
        /// <summary>Name field</summary>
        protected string m_Name;

        /// <summary>Initializes a new instance of the Moteur_Object_Base class.</summary>
        public Moteur_Object_Base()
        {
        }

        /// <summary>
        /// Empty finalizer; it only adds finalization cost for each instance.
        /// </summary>
        ~Moteur_Object_Base()
        {
        }

        /// <summary>Index field</summary>
        public int Index
        {
            // Read-only; m_Id and m_Name can be set only by derived classes, so the defaults are 0
            // and null.
            get { return m_Id; }
        }

        /// <summary>Name field</summary>
        public string Name
        {
            get { return m_Name; }
        }
	}
}
