using Microsoft.Win32;

namespace ShutdownTaskChecker.Util
{
    public static class RegistryCheck
    {
        /// <summary>
        /// True when Windows ends programs at shutdown without waiting (AutoEndTasks = "1"), which
        /// defeats the shutdown guard.
        /// </summary>
        public static bool CheckNgRegistry()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Control Panel\Desktop"))
            {
                return "1".Equals(key?.GetValue("AutoEndTasks"));
            }
        }
    }
}
