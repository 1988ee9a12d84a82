/*
 * Defines the fixed choice lists that the generator stores in XML and shows to users: four enums
 * of cumulative downstream temperature sets, and two enums naming how a value was obtained. Each
 * member's XmlEnum code is what gets saved, and its RentaRo_EnumAttribute text is the label shown.
 * In the temperature enums, each code from "1" to "5" adds one temperature to the previous
 * member's list, and "0" (Sans_objet) means no set.
 */
namespace BRAROTO_GenerateurThermodynamiqueGazDoubleService
{
    /// <summary>
    /// Each member is stored in XML by its XmlEnum code, not its name, so renaming a member keeps
    /// saved files readable but changing or reordering a code breaks them. Members without
    /// RentaRo_EnumAttribute, such as Sans_objet, carry no display label.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Eau_Ecs
    {
        /// <summary>
        /// Sans_objet has underlying value 0, so an enum field of this type that is never assigned
        /// holds Sans_objet and is written as code "0".
        /// </summary>
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet,
        [RentaRo.RentaRo_EnumAttribute("60°C")]       
        [System.Xml.Serialization.XmlEnum("1")]
        Soixante_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C")]
        [System.Xml.Serialization.XmlEnum("2")]
        Soixante_celsius_Cinquante_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C, 45°C")]
        [System.Xml.Serialization.XmlEnum("3")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C, 45°C, 35°C")]
        [System.Xml.Serialization.XmlEnum("4")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius,
        /// <summary>
        /// The label string is only shown to users; XML stores "5", so editing this text changes
        /// nothing in saved files.
        /// </summary>
        [RentaRo.RentaRo_EnumAttribute("60°C ,50°C, 45°C, 35°C, 30°C")]
        [System.Xml.Serialization.XmlEnum("5")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius
    }

    /// <summary>
    /// Each code appends one temperature in the fixed order 45, 60, 30, 35, 50, which is not
    /// sorted. For example, code "3" means 45°C, 60°C and 30°C.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Eau_Ch
    {
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet,
        [RentaRo.RentaRo_EnumAttribute("45°C")]
        [System.Xml.Serialization.XmlEnum("1")]
        Quarante_cinq_celsius,
        /// <summary>
        /// Attribute order does not matter in C#; XmlEnum and RentaRo_EnumAttribute can appear in
        /// either order with the same effect.
        /// </summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius,
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C, 35°C, 50°C")]
        [System.Xml.Serialization.XmlEnum("5")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius
    }

    /// <summary>
    /// Members, codes and labels match E_Temperatures_Aval_Eau_Eau_Ecs in the same order, so
    /// casting one enum's integer value to the other maps each member to its counterpart.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ecs
    {
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet,
        [RentaRo.RentaRo_EnumAttribute("60°C")]
        [System.Xml.Serialization.XmlEnum("1")]
        Soixante_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C")]
        [System.Xml.Serialization.XmlEnum("2")]
        Soixante_celsius_Cinquante_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C, 45°C")]
        [System.Xml.Serialization.XmlEnum("3")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C, 50°C, 45°C, 35°C")]
        [System.Xml.Serialization.XmlEnum("4")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius,
        [RentaRo.RentaRo_EnumAttribute("60°C ,50°C, 45°C, 35°C, 30°C")]
        [System.Xml.Serialization.XmlEnum("5")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius
    }

    /// <summary>
    /// Mirrors E_Temperatures_Aval_Eau_Eau_Ch member for member, so integer casts between the two
    /// keep the same temperature set.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch
    {
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet,
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("45°C")]
        Quarante_cinq_celsius,
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius,
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C, 35°C")]
        [System.Xml.Serialization.XmlEnum("4")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("45°C, 60°C, 30°C, 35°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius
    }


    /// <summary>
    /// Has no Sans_objet member, so underlying value 0 is Valeur_Certifiee; an unassigned field of
    /// this type defaults to it and serializes as "0".
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [RentaRo.RentaRo_EnumAttribute("Valeur certifiée")]
        [System.Xml.Serialization.XmlEnum("0")]
        Valeur_Certifiee,
        [RentaRo.RentaRo_EnumAttribute("Valeur justifiée")]
        [System.Xml.Serialization.XmlEnum("1")]
        Valeur_Justifiee,
        [RentaRo.RentaRo_EnumAttribute("Valeur par défaut")]
        [System.Xml.Serialization.XmlEnum("2")]
        Valeur_Par_Defaut
    }    


    /// <summary>
    /// Unlike E_Valeur_Certifie_Justifiee_Defaut, code "0" here is Sans_objet, and the two "Valeur
    /// par défaut" members carry different codes ("2" here, also "2" there) only by coincidence of
    /// position.
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet,
        [RentaRo.RentaRo_EnumAttribute("Valeur déclarée")]
        [System.Xml.Serialization.XmlEnum("1")]
        Valeur_Declaree,
        [RentaRo.RentaRo_EnumAttribute("Valeur par défaut")]
        [System.Xml.Serialization.XmlEnum("2")]
        Valeur_Par_Defaut
    }
}
