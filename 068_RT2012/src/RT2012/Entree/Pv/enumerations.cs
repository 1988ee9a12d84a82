using System.Xml.Serialization;
using RentaRo;
namespace RT2012.Entree.Pv
{

}
