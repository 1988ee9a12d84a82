/*
 * Lists the licence kinds a module can report, with Invalid as the fallback.
 */
namespace DBLicences
{
  public enum LicenceType
  {
    Evaluation, Standard, Education, Student, Payg, Invalid
  }
}
