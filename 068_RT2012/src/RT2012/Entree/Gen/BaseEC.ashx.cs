namespace RT2012.Entree.Gen
{
    using System.Xml.Serialization;
}
