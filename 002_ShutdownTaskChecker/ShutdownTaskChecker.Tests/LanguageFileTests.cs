/*
 * Checks that every message id exposed by ApplicationResource appears as the Id attribute of a
 * Message element in each language file that XmlMessageUtil finds.
 */
using PelveNex.Util;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Xunit;

namespace ShutdownTaskChecker.Tests
{
    public class LanguageFileTests
    {
        [Fact]
        public void EveryMessageIdHasAMessageInEachLanguageFile()
        {
            // The string resources are message ids, but for the icon XAML and the text shown as it is.
            string[] ids = typeof(ApplicationResource).GetProperties(BindingFlags.Public | BindingFlags.Static)
                .Where(p => p.PropertyType == typeof(string) && !p.Name.StartsWith("Ico_") && p.Name != nameof(ApplicationResource.SoftwareTypeText))
                .Select(p => (string)p.GetValue(null))
                .ToArray();

            var languages = XmlMessageUtil.GetLanguages().Values;
            // Exactly two language files are expected, so adding or removing one fails here until
            // this count changes.
            Assert.Equal(2, languages.Count);
            foreach (var language in languages)
            {
                var messages = XElement.Load(language.FilePath).Elements("Message").Select(m => (string)m.Attribute("Id"));
                // Except leaves only the ids that have no message in the file; extra messages in
                // the file are allowed.
                Assert.Empty(ids.Except(messages));
            }
        }
    }
}
