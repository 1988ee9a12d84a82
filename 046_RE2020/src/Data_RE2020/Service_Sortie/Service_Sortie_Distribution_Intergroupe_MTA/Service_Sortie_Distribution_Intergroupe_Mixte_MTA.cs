/*
 * Produces the "Sortie_Distribution_Intergroupe_Mixte_MTA" XML element for one output record of
 * the mixed intergroup network, in the same order as the ECS variant: default name, then the
 * fields handled by the base overload, then five hourly values rounded to one decimal place.
 */
namespace RE2020.Data_RE2020.Service_Sortie.Service_Sortie_Distribution_Intergroupe_MTA
{
  using RE2020.Data_RE2020.Sortie.RT_Data_Sortie_Distribution_Intergroupe_MTA;
  using System;
  using System.Xml.Linq;

  internal class Service_Sortie_Distribution_Intergroupe_Mixte_MTA : Service_Sortie_Base
  {
    public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Distribution_Intergroupe_Mixte_MTA sortie_DistMixteMTA)
    {
      XElement xElement = new XElement("Sortie_Distribution_Intergroupe_Mixte_MTA");
      // Changes the caller's record. A record with no Name and Index 2 is given
      // "Distribution_Intergroupe_Mixte_MTA_2" and keeps it afterwards.
      if (string.IsNullOrEmpty(sortie_DistMixteMTA.Name))
        sortie_DistMixteMTA.Name = $"Distribution_Intergroupe_Mixte_MTA_{sortie_DistMixteMTA.Index}";
      xElement = CreeXMLElementAPartirDe(xElement, sortie_DistMixteMTA);
      // Math.Round(x, 1) uses to-even rounding on the widened float, so 0.75 becomes 0.8 and 0.65
      // stays near 0.6 or 0.7 depending on the float's exact value.
      xElement.Add(new XElement("Mod_pertes_h", (object)Math.Round((double)sortie_DistMixteMTA.Mod_pertes_h, 1)));
      xElement.Add(new XElement("Theta_in_prim_h", (object)Math.Round((double)sortie_DistMixteMTA.Theta_in_prim_h, 1)));
      xElement.Add(new XElement("Theta_out_prim_h", (object)Math.Round((double)sortie_DistMixteMTA.Theta_out_prim_h, 1)));
      xElement.Add(new XElement("Q_totale_h", (object)Math.Round((double)sortie_DistMixteMTA.Q_totale_h, 1)));
      xElement.Add(new XElement("Mod_circ_h", (object)Math.Round((double)sortie_DistMixteMTA.Mod_circ_h, 1)));
      return xElement;
    }
  }
}
