/*
 * Builds the XML element "Sortie_Distribution_Intergroupe_ECS_MTA" for one output record. It first
 * gives the record a default Name when it has none, then passes the element and record to the
 * two-argument CreeXMLElementAPartirDe overload. It then appends five hourly values, each rounded
 * to one decimal.
 */
namespace RE2020.Data_RE2020.Service_Sortie.Service_Sortie_Distribution_Intergroupe_MTA
{
  using RE2020.Data_RE2020.Sortie.RT_Data_Sortie_Distribution_Intergroupe_MTA;
  using System;
  using System.Xml.Linq;

  internal class Service_Sortie_Distribution_Intergroupe_ECS_MTA : Service_Sortie_Base
  {
    public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Distribution_Intergroupe_ECS_MTA sortie_DistECSMTA)
    {
      XElement xElement = new XElement("Sortie_Distribution_Intergroupe_ECS_MTA");
      // Writes the default back onto the record itself, so the name stays after export. An empty
      // Name with Index 3 becomes "Distribution_Intergroupe_ECS_MTA_3".
      if (string.IsNullOrEmpty(sortie_DistECSMTA.Name))
        sortie_DistECSMTA.Name = $"Distribution_Intergroupe_ECS_MTA_{sortie_DistECSMTA.Index}";
      // The element returned by the overload replaces the local one, so the five values below are
      // appended to that returned element.
      xElement = CreeXMLElementAPartirDe(xElement, sortie_DistECSMTA);
      // The float is widened to double and rounded with Math.Round's default to-even rule, so
      // 12.25 is written as 12.2.
      xElement.Add(new XElement("Mod_pertes_h", (object)Math.Round((double)sortie_DistECSMTA.Mod_pertes_h, 1)));
      xElement.Add(new XElement("Theta_in_prim_h", (object)Math.Round((double)sortie_DistECSMTA.Theta_in_prim_h, 1)));
      xElement.Add(new XElement("Theta_out_prim_h", (object)Math.Round((double)sortie_DistECSMTA.Theta_out_prim_h, 1)));
      xElement.Add(new XElement("Q_totale_h", (object)Math.Round((double)sortie_DistECSMTA.Q_totale_h, 1)));
      xElement.Add(new XElement("Mod_circ_h", (object)Math.Round((double)sortie_DistECSMTA.Mod_circ_h, 1)));
      return xElement;
    }
  }
}
