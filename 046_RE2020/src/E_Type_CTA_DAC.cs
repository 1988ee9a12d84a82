/*
 * Constant-airflow air-handling units without recycling (0) or with recycling (1), with XmlEnum
 * strings equal to the values.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Type_CTA_DAC
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Centrale à traitement d'air à débit d'air constant SANS recyclage")]
        CTA_DAC_Sans_Recyclage = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Centrale à traitement d'air à débit d'air constant AVEC recyclage")]
        CTA_DAC_Avec_Recyclage = 1
    }
}
