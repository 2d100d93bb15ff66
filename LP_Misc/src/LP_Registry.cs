/*
 * Reads and writes integer settings as DWORD values under a per-user registry key, with the
 * subfolder chosen per instance by the constructor.
 */
using Microsoft.Win32; 

namespace LP_Misc
{
    public class LP_Registry
    {
        const string userRoot = "HKEY_CURRENT_USER";
        const string subkey = @"Software\WelleRo\LPWizard";
        const int defaultKey = 0;

        private string keyName;

        public LP_Registry(string folderName)
        { 
           keyName = userRoot + "\\" + subkey + "\\" + folderName;            
        }

        public int GetComponent(string RegKey)
        {
            // GetValue returns null when the key path is absent and defaultKey when the value name
            // is absent, so both read as 0.
            object val = Registry.GetValue(keyName, RegKey, defaultKey);
            if (val == null)
                return defaultKey;
            else
                return (int)val;
        }   

        public void SetComponent(string RegKey, int RegVal)
        {           
            Registry.SetValue(keyName, RegKey, RegVal, RegistryValueKind.DWord);
        }
    }
}
