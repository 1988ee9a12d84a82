/*
 * Typed collection of COMETH_Data_MCP items that gets all its behaviour from the generic base
 * collection; its constructor and finalizer are empty.
 */
using System.Xml.Serialization;
using RT2012.Extensions;
using COMETH.Data.Entree.Bat.Data_MCP;
using COMETH.Moteur.Bat.MCP;
using COMETH.Moteur;


namespace COMETH.Data.Entree.Bat.Data_MCP
{
    internal class COMETH_Data_MCP_Collection : COMETH_Data_Base_Collection<COMETH_Data_MCP>
    {

        public COMETH_Data_MCP_Collection()
		{
		}
		~COMETH_Data_MCP_Collection()
		{
		}
    }
}
