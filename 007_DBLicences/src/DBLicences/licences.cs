/*
 * Declares the licensing contract: initialise with module details, then query module licences,
 * host id and status.
 */
namespace DBLicences
{
  public interface Licences
  {
    void Init(string moduleCodes, string moduleNames, string version, string activationUrl);
    ModuleLicence this[string moduleCode] { get; }
    string HostId { get; }
    int Status { get; }
    string StatusText { get; }
    void ShowLicenceDialog();
  }
}
