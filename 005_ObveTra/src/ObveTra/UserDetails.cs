using System;

namespace ObveTra
{
    /// <summary>
    /// Represents the user's registration details
    /// </summary>
    class UserDetails
	{
        /// <summary>
        /// Ctor
        /// </summary>
        /// <param name="country"></param>
        /// <param name="name"></param>
        /// <param name="company"></param>
        /// <param name="email"></param>
        /// <param name="student"></param>
        /// <param name="permission"></param>
        internal UserDetails(string country, string name, string company, string email, string student, string permission)
        {
            // Values are stored unchanged. Escaping happens only in QueryString.
            Country = country;
            Name = name;
            Company = company;
            Email = email;
            Student = student;
            Permission = permission;
        }

        internal string Country;
        internal string Name;
        internal string Company;
        internal string Email;
        internal string Student;
        internal string Permission;

        /// <summary>
        /// Query string version
        /// </summary>
        /// <returns></returns>
        internal string QueryString()
        {
            // Name, company and email are percent-escaped, so "A & B" becomes "A%20%26%20B" and
            // cannot split the query. Uri.EscapeDataString throws if any of these three is null,
            // and country, student and permission are appended as they stand.
            return "country=" + Country + "&name=" + Uri.EscapeDataString(Name) + "&company=" + Uri.EscapeDataString(Company) + "&email=" + Uri.EscapeDataString(Email) + "&student=" + Student + "&permission=" + Permission;
        }
	}
}
