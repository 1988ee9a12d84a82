/*
 * Static helpers for the native licence client. Strings are copied into unmanaged ANSI buffers for
 * the calls and read back from returned pointers. Each rlm_ wrapper passes its arguments unchanged
 * to the matching RLM method and returns its result. Callers allocate with CDotNetToNewString,
 * make the call, then free the pointer with delete.
 */
using System;
using System.Runtime.InteropServices;

namespace ObveTra
{
    /// <summary>
    /// Global functions of the native half: the RLM client calls and the string conversions
    /// between .NET strings and native (ANSI, zero-terminated) strings
    /// </summary>
    internal static unsafe class Module1
    {
        /// <summary>
        /// New native copy of a string; free it with delete
        /// </summary>
        internal static sbyte* CDotNetToNewString(string value)
        {
            // The memory comes from the HGlobal heap and is not freed by the garbage collector, so
            // each pointer must be passed to delete exactly once.
            return (sbyte*)Marshal.StringToHGlobalAnsi(value);
        }

        internal static void delete(sbyte* value)
        {
            // Pairs only with CDotNetToNewString; strings returned by the native calls are read
            // with CToDotNet and never passed here.
            Marshal.FreeHGlobal((IntPtr)value);
        }

        internal static string CToDotNet(sbyte* value)
        {
            // A null pointer gives an empty string rather than null, so callers need no null
            // check; reading stops at the first zero byte.
            return value == null ? "" : Marshal.PtrToStringAnsi((IntPtr)value);
        }

        internal static rlm_handle* rlm_init(sbyte* source, int flags, sbyte* isv) { return RLM.rlm_init(source, flags, isv); }
        internal static int rlm_stat(rlm_handle* handle) { return RLM.rlm_stat(handle); }
        internal static void rlm_close(rlm_handle* handle) { RLM.rlm_close(handle); }
        internal static int rlm_putenv(sbyte* nameAndValue) { return RLM.rlm_putenv(nameAndValue); }
        internal static rlm_license* rlm_checkout(rlm_handle* handle, sbyte* product, sbyte* version, int count) { return RLM.rlm_checkout(handle, product, version, count); }
        internal static void rlm_checkin(rlm_license* licence) { RLM.rlm_checkin(licence); }
        internal static int rlm_license_stat(rlm_license* licence) { return RLM.rlm_license_stat(licence); }
        internal static sbyte* rlm_license_customer(rlm_license* licence) { return RLM.rlm_license_customer(licence); }
        internal static sbyte* rlm_license_exp(rlm_license* licence) { return RLM.rlm_license_exp(licence); }
        internal static int rlm_license_exp_days(rlm_license* licence) { return RLM.rlm_license_exp_days(licence); }
        internal static sbyte* rlm_license_akey(rlm_license* licence) { return RLM.rlm_license_akey(licence); }
        internal static sbyte* rlm_license_options(rlm_license* licence) { return RLM.rlm_license_options(licence); }
        internal static int rlm_act_request(rlm_handle* handle, sbyte* url, sbyte* folder, sbyte* akey) { return RLM.rlm_act_request(handle, url, folder, akey); }
        internal static int rlm_act_revoke(rlm_handle* handle, sbyte* url, sbyte* folder, sbyte* product, sbyte* akey) { return RLM.rlm_act_revoke(handle, url, folder, product, akey); }
        /// <summary>
        /// Both this call and rlm_hostid write into the caller's buffer, which RLMProxy allocates
        /// on the stack with 256 bytes, and return a pointer for CToDotNet to read.
        /// </summary>
        internal static sbyte* rlm_errstring_num(int status, sbyte* buffer) { return RLM.rlm_errstring_num(status, buffer); }
        internal static sbyte* rlm_hostid(rlm_handle* handle, sbyte* buffer) { return RLM.rlm_hostid(handle, buffer); }
    }
}
