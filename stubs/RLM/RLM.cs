// Stand-in for the RLM licensing client library (the native rlm_* C API that the original mixed
// managed/native ObveTra.dll linked in) and for the licence server and activation service it talks
// to. It always refuses: no licence is ever checked out, activated or revoked, whatever licence
// source, key, licence file or setting is given. Only the calls ObveTra makes are here.
using System;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;

/// <summary>
/// Connection to a licence source (a licence folder, or port@host of a licence server)
/// </summary>
public struct rlm_handle
{
    public int stat;
    public int server;
}

/// <summary>
/// Result of a licence check out
/// </summary>
public struct rlm_license
{
    public int stat;
}

public static unsafe class RLM
{
    /// <summary>Request refused by the licence source</summary>
    public const int RLM_EL_REFUSED = -2;
    /// <summary>Activation refused by the activation service</summary>
    public const int RLM_ACT_REFUSED = -1001;
    /// <summary>Revocation refused by the activation service</summary>
    public const int RLM_ACT_REVOKE_REFUSED = -1002;

    static sbyte* empty_ = (sbyte*)Marshal.StringToHGlobalAnsi("");

    public static rlm_handle* rlm_init(sbyte* source, int flags, sbyte* isv)
    {
        rlm_handle* handle = (rlm_handle*)Marshal.AllocHGlobal(sizeof(rlm_handle));
        handle->stat = 0;
        handle->server = Marshal.PtrToStringAnsi((IntPtr)source).Contains("@") ? 1 : 0;
        return handle;
    }

    public static int rlm_stat(rlm_handle* handle)
    {
        return handle->stat;
    }

    public static void rlm_close(rlm_handle* handle)
    {
        Marshal.FreeHGlobal((IntPtr)handle);
    }

    /// <summary>
    /// Sets "name=value" in the environment the library reads (proxy settings)
    /// </summary>
    public static int rlm_putenv(sbyte* nameAndValue)
    {
        string[] parts = Marshal.PtrToStringAnsi((IntPtr)nameAndValue).Split(new[] { '=' }, 2);
        Environment.SetEnvironmentVariable(parts[0], parts.Length > 1 ? parts[1] : "");
        return 0;
    }

    public static rlm_license* rlm_checkout(rlm_handle* handle, sbyte* product, sbyte* version, int count)
    {
        rlm_license* licence = (rlm_license*)Marshal.AllocHGlobal(sizeof(rlm_license));
        licence->stat = RLM_EL_REFUSED;
        return licence;
    }

    public static void rlm_checkin(rlm_license* licence)
    {
        Marshal.FreeHGlobal((IntPtr)licence);
    }

    public static int rlm_license_stat(rlm_license* licence)
    {
        return licence->stat;
    }

    public static sbyte* rlm_license_customer(rlm_license* licence) { return empty_; }
    public static sbyte* rlm_license_exp(rlm_license* licence) { return empty_; }
    public static int rlm_license_exp_days(rlm_license* licence) { return 0; }
    public static sbyte* rlm_license_akey(rlm_license* licence) { return empty_; }
    public static sbyte* rlm_license_options(rlm_license* licence) { return empty_; }

    /// <summary>
    /// Asks the activation service at url for the licence of an activation key, to be written to folder
    /// </summary>
    public static int rlm_act_request(rlm_handle* handle, sbyte* url, sbyte* folder, sbyte* akey)
    {
        return RLM_ACT_REFUSED;
    }

    /// <summary>
    /// Asks the activation service at url to take back the licence of a product held in folder
    /// </summary>
    public static int rlm_act_revoke(rlm_handle* handle, sbyte* url, sbyte* folder, sbyte* product, sbyte* akey)
    {
        return RLM_ACT_REVOKE_REFUSED;
    }

    /// <summary>
    /// Writes the text of a status code into buffer (at least 256 bytes) and returns buffer
    /// </summary>
    public static sbyte* rlm_errstring_num(int status, sbyte* buffer)
    {
        string text;
        switch (status)
        {
            case 0: text = ""; break;
            case RLM_EL_REFUSED: text = "Licence request refused by the licence source"; break;
            case RLM_ACT_REFUSED: text = "Activation refused by the activation server"; break;
            case RLM_ACT_REVOKE_REFUSED: text = "Revocation refused by the activation server"; break;
            default: text = "Licence error " + status; break;
        }
        return Copy(text, buffer);
    }

    /// <summary>
    /// Writes this machine's host id (first network hardware address, else the machine name) into buffer
    /// </summary>
    public static sbyte* rlm_hostid(rlm_handle* handle, sbyte* buffer)
    {
        string hostId = Environment.MachineName;
        foreach (NetworkInterface networkInterface in NetworkInterface.GetAllNetworkInterfaces())
        {
            string address = networkInterface.GetPhysicalAddress().ToString();
            if (networkInterface.NetworkInterfaceType != NetworkInterfaceType.Loopback && address.Trim('0') != "")
            {
                hostId = address.ToLowerInvariant();
                break;
            }
        }
        return Copy(hostId, buffer);
    }

    static sbyte* Copy(string text, sbyte* buffer)
    {
        int i = 0;
        for (; i < text.Length && i < 255; i++)
            buffer[i] = (sbyte)text[i];
        buffer[i] = 0;
        return buffer;
    }
}
