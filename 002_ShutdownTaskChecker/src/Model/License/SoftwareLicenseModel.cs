namespace ShutdownTaskChecker.Model.License
{
    /// <summary>
    /// A component named on the About window, with its licence.
    /// </summary>
    public class SoftwareLicenseModel
    {
        public SoftwareLicenseModel(string name, string license, string copyright, string url)
        {
            this.Name = name;
            this.License = license;
            this.Copyright = copyright;
            this.Url = url;
        }

        public string Name { get; }

        public string License { get; }

        public string Copyright { get; }

        public string Url { get; }
    }
}
