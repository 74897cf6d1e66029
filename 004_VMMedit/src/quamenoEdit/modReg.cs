/*
 * Reads and writes settings given as registry-style key paths but stores them in the iniQUAMENO
 * XML settings. Only the last segment of the key path is used as the section, and the root
 * argument is not used.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;

namespace quamenoEdit
{

    internal static class modReg
    {
        public enum enRegRoot
        {
            HKEY_LOCAL_MACHINE = -2147483646,
            HKEY_CURRENT_USER = -2147483647
        }

        public static string fnGetRegKey(enRegRoot enRoot, string sKey, string sItem, string sDef)
        {
            string vRet = "";
            string sec = "";
            // For example, "SOFTWARE\SYMEDOR\AMPS4\Options" gives section "Options". Keys under
            // different parents that share a last segment therefore share one section.
            if (sKey.Contains("\\"))
            {
                sec = sKey.Substring(checked(sKey.LastIndexOf("\\") + 1));
            }
            else
            {
                sec = sKey;
            }
            vRet = modCommon.iniQUAMENO.GetSetting(sec, sItem, sDef);
            // An empty stored value is treated like a missing one and returns sDef.
            if (string.IsNullOrEmpty(vRet))
            {
                vRet = sDef;
            }
            return vRet;
        }

        public static void fnSaveRegKey(enRegRoot enRoot, string sKey, string sItem, string sVal)
        {
            string sec = "";
            if (sKey.Contains(@"\"))
            {
                sec = sKey.Substring(checked(sKey.LastIndexOf(@"\") + 1));
            }
            else
            {
                sec = sKey;
            }
            modCommon.iniQUAMENO.SaveSetting(sec, sItem, sVal);
            // Every save is committed at once, so each call writes the settings out.
            modCommon.iniQUAMENO.Commit();
        }
    }
}
