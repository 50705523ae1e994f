// Stand-in for the Inventor application (a CAD system that can't be had here): drawings, their
// sheets and views.
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using Inventor;

namespace InventorStandIn
{
    public class DrawingDocument : Document
    {
        public Sheets Sheets { get { return new Sheets { Drawing = this, List = E.Elements("Sheet").Select(Of).ToList() }; } }
    }

    public class Sheets : Items
    {
        internal DrawingDocument Drawing;
    }

    public class Sheet : Node
    {
        public DrawingDocument Parent { get { return (DrawingDocument)Document; } }

        public DrawingViews DrawingViews
        {
            get { return new DrawingViews { Sheet = this, List = E.Elements().Where(e => e.Name.LocalName.EndsWith("DrawingView")).Select(Of).ToList() }; }
        }

        /// <summary>Activating a sheet brings its views up to date with their models.</summary>
        public void Activate()
        {
            Parent.E.SetAttributeValue("ActiveSheet", Name);
            foreach (DrawingView view in DrawingViews) view.Update();
        }
    }

    public class DrawingViews : Items
    {
        internal Sheet Sheet;
    }

    /// <summary>
    /// A view of a model file (File, relative to the drawing's folder). ModelState keeps the state of
    /// the model that the view was last brought up to date with.
    /// </summary>
    public class DrawingView : Node
    {
        public Sheet Parent { get { return Of<Sheet>(E.Parent); } }

        internal Document Model
        {
            get { return Document.App.Documents.Get(Document.Resolve(Text("File"))); }
        }

        public bool UpToDate { get { return Text("ModelState") == State(Model); } }

        internal virtual void Update()
        {
            Set("ModelState", State(Model));
        }

        static string State(Document model)
        {
            var xml = Encoding.UTF8.GetBytes(model.E.ToString(SaveOptions.DisableFormatting));
            using (var md5 = MD5.Create()) return Convert.ToBase64String(md5.ComputeHash(xml));
        }
    }
}
