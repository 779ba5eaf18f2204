using System.Globalization;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Due.Globalization;
using Due.Sys;
using Due.Web.DCB;
using Xunit;

namespace Due.Tests
{
    public class DynamicControlBuilderTests
    {
        [Fact]
        public void BuildsTheLabelsAndControlsTheXmlDescribes()
        {
            var doc = new XmlDocument();
            doc.LoadXml(
                "<gui><groups>" +
                "<group id=\"cust\" visible=\"1\"><name>Cliente</name><guiItems>" +
                "<guiItem id=\"nome\" type=\"" + typeof(TextBox).AssemblyQualifiedName + "\"><complexLabel><text>Nome</text></complexLabel><value>Mario</value></guiItem>" +
                "</guiItems></group>" +
                "<group id=\"hidden\" visible=\"0\"><name>Nascosto</name></group>" +
                "</groups></gui>");
            var owner = new Panel();

            new Due_DynamicControlBuilder().Build(owner, doc.DocumentElement);

            var textBox = owner.Controls.OfType<TextBox>().Single();
            Assert.Equal("Mario", textBox.Text);
            Assert.Contains(owner.Controls.OfType<Label>(), l => l.Text == "Cliente");
            Assert.Contains(owner.Controls.OfType<Label>(), l => l.Text == "Nome");
            Assert.DoesNotContain(owner.Controls.OfType<Label>(), l => l.Text == "Nascosto");
        }

        [Fact]
        public void ConfigurationWithoutGroupsIsRefused()
        {
            var doc = new XmlDocument();
            doc.LoadXml("<gui/>");
            Assert.Throws<System.ArgumentException>(() => new Due_DynamicControlBuilder().Build(new Panel(), doc.DocumentElement));
        }
    }

    public class Greeter : Due_LocalizedObject { }

    public class LocalizationTests
    {
        [Fact]
        public void LocalizedStringFollowsTheCurrentCulture()
        {
            var saved = Due_LocalizationManager.CurrentCulture;
            Due_LocalizationManager.CurrentCulture = new CultureInfo("it-IT");
            Due_LocalizationManager.LocalizationProviders.Clear();
            Due_LocalizationManager.LocalizationProviders.Add(new Due_ResourceFileProvider("Due.Tests.Strings", typeof(Greeter).Assembly));
            try
            {
                var greeter = new Greeter();
                Assert.Equal("Benvenuto", greeter.GetLocalizedString("Title"));

                Due_LocalizationManager.CurrentCulture = new CultureInfo("en-US");
                Assert.Equal("Welcome", greeter.GetLocalizedString("Title"));

                Assert.Equal("Missing", greeter.GetLocalizedString("Missing"));
            }
            finally
            {
                Due_LocalizationManager.LocalizationProviders.Clear();
                Due_LocalizationManager.CurrentCulture = saved;
            }
        }
    }
}
