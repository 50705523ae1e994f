/*
 * Drives the AutoDrawing form against an Inventor application obtained through COM. One test
 * clicks Draw, then checks the sheet left active: its views, dimensions and leader note. The other
 * quits the application first and expects only the error message. Message box texts are compared
 * in the order the boxes appeared.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using Microsoft.VisualBasic;
using Xunit;

namespace CSharpTests
{
    public class AutoDrawingTests
    {
        /// <summary>
        /// xUnit builds a new instance for every test, so each test gets its own application
        /// object, and the second test's Quit comes before its form is shown.
        /// </summary>
        readonly dynamic app = Interaction.CreateObject("Inventor.Application");

        /// <summary>
        /// Gives the runtime type names of a collection's items in order, so one assertion checks
        /// both the kinds and their sequence.
        /// </summary>
        static string[] Kinds(dynamic items)
        {
            return ((IEnumerable)items).Cast<object>().Select(i => i.GetType().Name).ToArray();
        }

        [Fact]
        public void CreateDrawingDrawsThePartWithItsViewsDimensionsAndALeaderNote()
        {
            // Set before the form is shown, pointing INVENTOR_STANDIN_SEARCH_PATH at the Data
            // folder beside the test binaries.
            Environment.SetEnvironmentVariable("INVENTOR_STANDIN_SEARCH_PATH", Path.Combine(AppContext.BaseDirectory, "Data"));
            using (var shown = new ShownForm(new AutoDrawing.Form1()))
            {
                shown.Click("btnDraw");
                Assert.Equal(new[] { "Create base and orthographic views.", "Create section view.", "Create detail view.",
                    "Create dimensions to the curves in the views.", "Create a text box with a leader." }, shown.Messages);
                shown.Click("btnCancel");
                Assert.False(shown.Form.Visible);
            }
            dynamic sheet = app.ActiveDocument.ActiveSheet;
            Assert.Equal("Sample Sheet", sheet.Name);
            Assert.Equal(sheet.Border.RangeBox.MaxPoint.X, sheet.TitleBlock.RangeBox.MaxPoint.X);
            Assert.Equal(new[] { "DrawingView", "DrawingView", "DrawingView", "SectionDrawingView", "DetailDrawingView" }, Kinds(sheet.DrawingViews));
            // Inventor collections count from 1, so index 5 is the fifth view, the detail view.
            Assert.Equal("A", sheet.DrawingViews[5].Name);
            Assert.Equal(new[] { "LinearGeneralDimension", "LinearGeneralDimension", "RadiusGeneralDimension", "DiameterGeneralDimension",
                "LinearGeneralDimension", "LinearGeneralDimension", "LinearGeneralDimension" }, Kinds(sheet.DrawingDimensions));
            dynamic note = sheet.DrawingNotes[1];
            Assert.Equal("Text with a leader", note.FormattedText);
            Assert.Equal("38,21 A:10@0.6", note.Leader);
        }

        [Fact]
        public void WithNoInventorRunningCreateDrawingShowsTheMessageAndCloses()
        {
            app.Quit();
            using (var shown = new ShownForm(new AutoDrawing.Form1()))
            {
                shown.Click("btnDraw");
                Assert.Equal(new[] { "Inventor must be running." }, shown.Messages);
                Assert.False(shown.Form.Visible);
            }
        }
    }
}
