// Stand-in for the Inventor application (a CAD system that can't be had here): drawings, their
// sheets and views.
using System;
using System.Collections.Generic;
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

        public Sheet ActiveSheet
        {
            get { return Of<Sheet>(E.Elements("Sheet").FirstOrDefault(e => (string)e.Attribute("Name") == Text("ActiveSheet")) ?? E.Element("Sheet")); }
        }

        public TitleBlockDefinitions TitleBlockDefinitions { get { return new TitleBlockDefinitions { Drawing = this }; } }
        public PropertySets PropertySets { get { return new PropertySets { Drawing = this }; } }

        /// <summary>The objects marked Selected, in the drawing's order.</summary>
        public SelectSet SelectSet
        {
            get { return new SelectSet { List = E.Descendants().Where(e => (bool?)e.Attribute("Selected") == true).Select(Of).ToList() }; }
        }

        /// <summary>Brings every view of the drawing up to date with its model.</summary>
        public override void Update()
        {
            foreach (var view in E.Descendants().Where(DrawingView.IsView).Select(Of<DrawingView>).ToList()) view.Update();
        }
    }

    public class SelectSet : Items { }

    public class PropertySets : InventorObject
    {
        internal DrawingDocument Drawing;

        public PropertySet this[string Name]
        {
            get { return Node.Of<PropertySet>(Drawing.E.Elements("PropertySet").First(e => (string)e.Attribute("Name") == Name)); }
        }
    }

    public class PropertySet : Node
    {
        public Property this[string Name]
        {
            get { return Of<Property>(E.Elements("Property").First(e => (string)e.Attribute("Name") == Name)); }
        }

        public Property Add(object PropertyValue, string Name)
        {
            var property = Of<Property>(Add("Property", false, new XAttribute("Name", Name)));
            property.Value = PropertyValue;
            return property;
        }
    }

    /// <summary>A text (Value) or a date (Date), and it stays what was written last.</summary>
    public class Property : Node
    {
        public object Value
        {
            get { return E.Attribute("Date") != null ? (object)(DateTime)E.Attribute("Date") : Text("Value"); }
            set
            {
                Set("Date", null);
                Set("Value", null);
                Set(value is DateTime ? "Date" : "Value", value);
            }
        }
    }

    public class Sheets : Items
    {
        internal DrawingDocument Drawing;

        /// <summary>A new sheet, which becomes the active one. A C size sheet is 55.88 by 43.18 cm.</summary>
        public Sheet Add(DrawingSheetSizeEnum SheetSize, PageOrientationTypeEnum Orientation, string SheetName)
        {
            var sheet = Node.Of<Sheet>(Drawing.Add("Sheet", false, new XAttribute("Name", SheetName), new XAttribute("Width", 55.88), new XAttribute("Height", 43.18)));
            Drawing.Set("ActiveSheet", SheetName);
            return sheet;
        }
    }

    public class TitleBlockDefinitions : InventorObject
    {
        internal DrawingDocument Drawing;

        public TitleBlockDefinition this[string Name]
        {
            get { return Node.Of<TitleBlockDefinition>(Drawing.E.Elements("TitleBlockDefinition").First(e => (string)e.Attribute("Name") == Name)); }
        }
    }

    /// <summary>The size (Width, Height) of the title blocks it makes.</summary>
    public class TitleBlockDefinition : Node { }

    /// <summary>A rectangle of the sheet (MinX, MinY, MaxX, MaxY).</summary>
    public class Border : Node
    {
        public Box2d RangeBox { get { return Box2d.Of(E); } }
    }

    public class TitleBlock : Border { }

    public class Sheet : Node
    {
        public DrawingDocument Parent { get { return (DrawingDocument)Document; } }
        public Border Border { get { return Of<Border>(E.Element("Border")); } }
        public TitleBlock TitleBlock { get { return Of<TitleBlock>(E.Element("TitleBlock")); } }

        /// <summary>A border 1 cm in from the sheet's edges.</summary>
        public Border AddDefaultBorder()
        {
            return Of<Border>(Add("Border", false, Box(1, 1, Number("Width") - 1, Number("Height") - 1)));
        }

        /// <summary>A title block of the definition's size in the bottom right corner of the border.</summary>
        public TitleBlock AddTitleBlock(TitleBlockDefinition TitleBlockDefinition)
        {
            var border = Border.RangeBox;
            double right = border.MaxPoint.X, bottom = border.MinPoint.Y;
            return Of<TitleBlock>(Add("TitleBlock", false, new XAttribute("Name", TitleBlockDefinition.Name),
                Box(right - TitleBlockDefinition.Number("Width"), bottom, right, bottom + TitleBlockDefinition.Number("Height"))));
        }

        internal static XAttribute[] Box(double minX, double minY, double maxX, double maxY)
        {
            return new[] { new XAttribute("MinX", minX), new XAttribute("MinY", minY), new XAttribute("MaxX", maxX), new XAttribute("MaxY", maxY) };
        }

        public Balloons Balloons { get { return new Balloons { List = E.Elements("Balloon").Select(Of).ToList() }; } }

        public DrawingDimensions DrawingDimensions
        {
            get { return new DrawingDimensions { Sheet = this, List = E.Elements().Where(e => e.Name.LocalName.EndsWith("Dimension")).Select(Of).ToList() }; }
        }

        public void Delete(bool RetainDependentViews = false)
        {
            E.Remove();
        }

        public DrawingViews DrawingViews
        {
            get { return new DrawingViews { Sheet = this, List = E.Elements().Where(DrawingView.IsView).Select(Of).ToList() }; }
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

        XElement AddView(string kind, string name, object model, Point2d position, double scale)
        {
            return Sheet.Add(kind, false, new XAttribute("Name", name), new XAttribute("File", ((Document)model).FullFileName),
                new XAttribute("X", position.X), new XAttribute("Y", position.Y), new XAttribute("Scale", scale));
        }

        /// <summary>A view of the model at the given centre and scale, with one sketch to draw in.</summary>
        public DrawingView AddAssociativeDraftView(object Model, Point2d Position, double Scale, string Name)
        {
            var view = AddView("DrawingView", Name, Model, Position, Scale);
            view.Add(new XElement("DrawingSketch"));
            return Node.Of<DrawingView>(view);
        }
    }

    /// <summary>
    /// A view of a model file (File, relative to the drawing's folder). ModelState keeps the state of
    /// the model that the view was last brought up to date with.
    /// </summary>
    public class DrawingView : Node
    {
        internal static bool IsView(XElement e)
        {
            return e.Name.LocalName.EndsWith("DrawingView");
        }

        public Sheet Parent { get { return Of<Sheet>(E.Parent); } }

        // The view's box on the sheet is its centre (X, Y), Width and Height.
        public double Left { get { return Number("X") - Width / 2; } }
        public double Top { get { return Number("Y") + Height / 2; } }
        public double Width { get { return Number("Width"); } }
        public double Height { get { return Number("Height"); } }

        internal Document Model
        {
            get { return Document.App.Documents.Get(Document.Resolve(Text("File"))); }
        }

        public bool UpToDate { get { return Text("ModelState") == State(Model); } }

        /// <summary>Brings the view up to date with a changed model, which raises its OnViewUpdate.</summary>
        internal void Update()
        {
            if (UpToDate) return;
            Set("ModelState", State(Model));
            DrawingViewEvents.Raise();
        }

        public Point2d Center
        {
            get { return new Point2d { X = Number("X"), Y = Number("Y") }; }
            set
            {
                Set("X", value.X);
                Set("Y", value.Y);
            }
        }

        public DrawingSketches Sketches { get { return new DrawingSketches { View = this, List = E.Elements("DrawingSketch").Select(Of).ToList() }; } }
        public ReferencedFileDescriptor ReferencedFile { get { return new ReferencedFileDescriptor { ReferencedDocument = Model }; } }

        DrawingViewEvents events;
        public DrawingViewEvents DrawingViewEvents { get { return events ?? (events = new DrawingViewEvents()); } }

        static string State(Document model)
        {
            var xml = Encoding.UTF8.GetBytes(model.E.ToString(SaveOptions.DisableFormatting));
            using (var md5 = MD5.Create()) return Convert.ToBase64String(md5.ComputeHash(xml));
        }
    }
}

namespace InventorStandIn
{
    public class ReferencedFileDescriptor : InventorObject
    {
        public Document ReferencedDocument { get; internal set; }
    }

    /// <summary>The handlers hooked to a view's OnViewUpdate.</summary>
    public class DrawingViewEvents : InventorObject
    {
        readonly List<Delegate> handlers = new List<Delegate>();

        public void add_OnViewUpdate(Delegate handler)
        {
            handlers.Add(handler);
        }

        public void remove_OnViewUpdate(Delegate handler)
        {
            handlers.Remove(handler);
        }

        internal void Raise()
        {
            foreach (var handler in handlers.ToList())
                handler.DynamicInvoke(default(EventTimingEnum), null, default(CommandTypesEnum), default(HandlingCodeEnum));
        }
    }
}

namespace InventorStandIn
{
    /// <summary>A balloon of a view (View names it) at X, Y, numbered Value.</summary>
    public class Balloon : Node
    {
        public DrawingView ParentView
        {
            get { return Of<DrawingView>(E.Parent.Elements().First(e => DrawingView.IsView(e) && (string)e.Attribute("Name") == Text("View"))); }
        }

        public Point2d Position
        {
            get { return new Point2d { X = Number("X"), Y = Number("Y") }; }
            set
            {
                Set("X", value.X);
                Set("Y", value.Y);
            }
        }

        public BalloonValueSets BalloonValueSets { get { return new BalloonValueSets { List = { new BalloonValueSet { Balloon = this } } }; } }
    }

    public class Balloons : Items { }
    public class BalloonValueSets : Items { }

    public class BalloonValueSet : InventorObject
    {
        internal Balloon Balloon;

        public string Value
        {
            get { return Balloon.Text("Value"); }
            set { Balloon.Set("Value", value); }
        }
    }

    public class DrawingDimensions : Items
    {
        internal Sheet Sheet;
    }

    public class DrawingDimension : Node { }

    /// <summary>A dimension between two ends (X1, Y1 and X2, Y2) whose text stands at TextX, TextY.</summary>
    public class GeneralDimension : DrawingDimension
    {
        public Point2d TextOrigin { get { return new Point2d { X = Number("TextX"), Y = Number("TextY") }; } }

        public void CenterText()
        {
            Set("TextX", (Number("X1") + Number("X2")) / 2);
            Set("TextY", (Number("Y1") + Number("Y2")) / 2);
        }
    }

    public class LinearGeneralDimension : GeneralDimension { }
    public class AngularGeneralDimension : GeneralDimension { }
    public class RadiusGeneralDimension : GeneralDimension { }
    public class DiameterGeneralDimension : GeneralDimension { }
}
