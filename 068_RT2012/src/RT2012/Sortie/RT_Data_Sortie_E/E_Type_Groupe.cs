using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Sortie.RT_Data_Sortie_E
{
	
}
