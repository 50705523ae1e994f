/*
 * Runs the CustomNotes form against an Inventor application obtained through COM, using the
 * Notes.xml that sits beside the form's assembly. The expected titles and texts come straight from
 * that file's Note elements, so the tests follow whatever notes it holds. Placing is checked twice
 * on one sheet, with and without numbering. The two failing cases are also checked: a part
 * document active, and a sheet with no border.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.VisualBasic;
using Xunit;

namespace CSharpTests
{
    public class CustomNotesTests
    {
        readonly dynamic app = Interaction.CreateObject("Inventor.Application");
        readonly XElement[] notes = XDocument.Load(Path.Combine(Path.GetDirectoryName(typeof(CustomNotes.Form1).Assembly.Location), "Notes.xml"))
            .Root.Elements("Note").ToArray();

        static dynamic Open(dynamic app, string name)
        {
            return app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", name));
        }

        [Fact]
        public void LoadListsTheTitlesOfNotesXmlUnchecked()
        {
            using (var shown = new ShownForm(new CustomNotes.Form1()))
            {
                var list = shown.Control<CheckedListBox>("chkListNotes");
                // Keeps the equality below from passing on an empty file.
                Assert.NotEmpty(notes);
                Assert.Equal(notes.Select(n => (string)n.Element("Title")), list.Items.Cast<string>());
                Assert.Empty(list.CheckedItems);
            }
        }

        [Fact]
        public void PlaceAddsTheCheckedNotesAsOneNoteAtTheBordersTopLeft()
        {
            dynamic sheet = Open(app, "TitleBlock.idw").ActiveSheet;
            using (var shown = new ShownForm(new CustomNotes.Form1()))
            {
                var list = shown.Control<CheckedListBox>("chkListNotes");
                list.SetItemChecked(0, true);
                list.SetItemChecked(2, true);
                shown.Click("btnPlace");
                // Unchecked only after the first placement, so the first note is numbered and the
                // second is not; the expected text shows numbering is on when the form opens.
                shown.Control<CheckBox>("chkAddNumbers").Checked = false;
                shown.Click("btnPlace");
            }
            string first = (string)notes[0].Element("FormattedText"), third = (string)notes[2].Element("FormattedText");
            var placed = ((IEnumerable)sheet.DrawingNotes).Cast<dynamic>().ToList();
            // Each time, the two checked notes are joined by the Br tag into a single note, and
            // the notes come back in the order they were placed.
            Assert.Equal(new[] { "1. " + first + "<Br/>2. " + third, first + "<Br/>" + third }, placed.Select(n => (string)n.FormattedText));
            foreach (var note in placed)
            {
                // Both placements land at the same origin, compared to nine decimal places.
                Assert.Equal(1.5, (double)note.Origin.X, 9);
                Assert.Equal(26.44, (double)note.Origin.Y, 9);
                Assert.Equal("kAlignTextLeft kAlignTextUpper", note.HorizontalJustification + " " + note.VerticalJustification);
            }
        }

        [Fact]
        public void APartActiveOrASheetWithNoBorderGivesTheMessageAndNoNoteAndCancelCloses()
        {
            dynamic sheet = Open(app, "TitleBlock.idw").ActiveSheet;
            // Opening the part makes it the active document, so the first click must give the
            // message about a drawing being active.
            Open(app, "Part.ipt");
            using (var shown = new ShownForm(new CustomNotes.Form1()))
            {
                shown.Click("btnPlace");
                dynamic noBorder = Open(app, "Balloons.idw").ActiveSheet;
                shown.Click("btnPlace");
                Assert.Equal("Inventor must be running and drawing document active.", shown.Messages[0]);
                Assert.StartsWith("The notes could not be placed: ", shown.Messages[1]);
                // A zero sum shows that neither the bordered sheet nor the borderless one got a
                // note.
                Assert.Equal(0, sheet.DrawingNotes.Count + noBorder.DrawingNotes.Count);
                shown.Click("btnCancel");
                Assert.False(shown.Form.Visible);
            }
        }
    }
}
