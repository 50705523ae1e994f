using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

namespace CSharpTests
{
    public class CustomNotesTests
    {
        [Fact]
        public void LoadListsTheTitlesOfNotesXmlUnchecked()
        {
            var titles = XDocument.Load(Path.Combine(Path.GetDirectoryName(typeof(CustomNotes.Form1).Assembly.Location), "Notes.xml"))
                .Descendants("Title").Select(t => t.Value).ToArray();
            using (var shown = new ShownForm(new CustomNotes.Form1()))
            {
                var list = shown.Control<CheckedListBox>("chkListNotes");
                Assert.NotEmpty(titles);
                Assert.Equal(titles, list.Items.Cast<string>());
                Assert.Empty(list.CheckedItems);
            }
        }
    }
}
