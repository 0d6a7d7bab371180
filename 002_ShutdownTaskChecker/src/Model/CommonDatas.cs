namespace ShutdownTaskChecker.Model
{
    /// <summary>
    /// The settings saved as XML.
    /// </summary>
    public class CommonDatas
    {
        /// <summary>
        /// Label of the chosen language; null until the first start has asked for it.
        /// </summary>
        public string LanguageFile { get; set; }

        public bool IsNotExecuteRegistryCheck { get; set; }

        /// <summary>
        /// OneDrive's sign-in cache, so that the next connection needs no new sign-in.
        /// </summary>
        public byte[] OneDriveToken { get; set; }
    }
}
