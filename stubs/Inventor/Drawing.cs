// Stand-in for the Inventor application (a CAD system that can't be had here): drawings, their
// sheets and views.
using System;
using System.Collections.Generic;
using System.Globalization;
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
            get { return Of<Sheet>(Named("Sheet", Text("ActiveSheet")).FirstOrDefault() ?? E.Element("Sheet")); }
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
            get { return Node.Of<PropertySet>(Drawing.Named("PropertySet", Name).First()); }
        }
    }

    public class PropertySet : Node
    {
        public Property this[string Name]
        {
            get { return Of<Property>(Named("Property", Name).First()); }
        }

        /// <summary>
        /// PropertyValue is kept as text unless it is a DateTime, so a number or boolean reads back
        /// as a string here, unlike Inventor, whose properties give back the type that was stored.
        /// </summary>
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

        // The long and the short side of each sheet size, in cm.
        static readonly Dictionary<DrawingSheetSizeEnum, double[]> sizes = new Dictionary<DrawingSheetSizeEnum, double[]>
        {
            { DrawingSheetSizeEnum.kCDrawingSheetSize, new[] { 55.88, 43.18 } }
        };

        /// <summary>A new sheet of that size and orientation, which becomes the active one.</summary>
        public Sheet Add(DrawingSheetSizeEnum SheetSize, PageOrientationTypeEnum Orientation, string SheetName)
        {
            // Only the C size is in the table, so any other DrawingSheetSizeEnum throws
            // KeyNotFoundException here, unlike Inventor, which makes sheets of all its standard
            // sizes.
            double[] size = sizes[SheetSize];
            bool landscape = Orientation == PageOrientationTypeEnum.kLandscapePageOrientation;
            var sheet = Node.Of<Sheet>(Drawing.Add("Sheet", false, new XAttribute("Name", SheetName),
                new XAttribute("Width", landscape ? size[0] : size[1]), new XAttribute("Height", landscape ? size[1] : size[0])));
            Drawing.Set("ActiveSheet", SheetName);
            return sheet;
        }
    }

    public class TitleBlockDefinitions : InventorObject
    {
        internal DrawingDocument Drawing;

        public TitleBlockDefinition this[string Name]
        {
            get { return Node.Of<TitleBlockDefinition>(Drawing.Named("TitleBlockDefinition", Name).First()); }
        }
    }

    /// <summary>The size (Width, Height) of the title blocks it makes.</summary>
    public class TitleBlockDefinition : Node { }

    /// <summary>A rectangle of the sheet (MinX, MinY, MaxX, MaxY).</summary>
    public class Border : Node
    {
        public Box2d RangeBox
        {
            get
            {
                return new Box2d
                {
                    MinPoint = new Point2d { X = Number("MinX"), Y = Number("MinY") },
                    MaxPoint = new Point2d { X = Number("MaxX"), Y = Number("MaxY") }
                };
            }
        }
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
        public DrawingNotes DrawingNotes { get { return new DrawingNotes { Sheet = this, List = E.Elements().Where(e => e.Name.LocalName.EndsWith("Note")).Select(Of).ToList() }; } }

        public GeometryIntent CreateGeometryIntent(DrawingCurve Geometry, object Intent = null)
        {
            return new GeometryIntent { Curve = Geometry, Intent = Intent };
        }

        public DrawingDimensions DrawingDimensions
        {
            get { return new DrawingDimensions { Sheet = this, List = E.Elements().Where(e => e.Name.LocalName.EndsWith("Dimension")).Select(Of).ToList() }; }
        }

        /// <summary>
        /// RetainDependentViews is ignored here: the sheet's element and everything under it are
        /// removed. Inventor uses the argument to decide whether views on other sheets that depend
        /// on this sheet's views are kept.
        /// </summary>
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
            Parent.Set("ActiveSheet", Name);
            foreach (DrawingView view in DrawingViews) view.Update();
        }
    }

    public class DrawingViews : Items
    {
        internal Sheet Sheet;

        XElement AddView(string kind, string name, string file, Point2d position, double scale, params object[] content)
        {
            return Sheet.Add(kind, false, new XAttribute("Name", name ?? "VIEW" + (Count + 1)), new XAttribute("File", file),
                new XAttribute("X", position.X), new XAttribute("Y", position.Y), new XAttribute("Scale", scale), content);
        }

        XElement AddView(string kind, DrawingView parent, Point2d position, DrawingViewStyleEnum style, params object[] content)
        {
            return AddView(kind, null, parent.Text("File"), position, parent.Number("Scale"), new XAttribute("Parent", parent.Name), new XAttribute("Style", style), content);
        }

        public DrawingView AddBaseView(object Model, Point2d Position, double Scale, ViewOrientationTypeEnum ViewOrientation, DrawingViewStyleEnum ViewStyle)
        {
            return Node.Of<DrawingView>(AddView("DrawingView", null, ((Document)Model).FullFileName, Position, Scale, new XAttribute("Orientation", ViewOrientation), new XAttribute("Style", ViewStyle)));
        }

        public DrawingView AddProjectedView(DrawingView ParentView, Point2d Position, DrawingViewStyleEnum ViewStyle = DrawingViewStyleEnum.kFromBaseDrawingViewStyle)
        {
            return Node.Of<DrawingView>(AddView("DrawingView", ParentView, Position, ViewStyle));
        }

        /// <summary>A section along the sketch's line (Sketch names it).</summary>
        public SectionDrawingView AddSectionView(DrawingView ParentView, DrawingSketch SketchLine, Point2d Position, DrawingViewStyleEnum ViewStyle)
        {
            return Node.Of<SectionDrawingView>(AddView("SectionDrawingView", ParentView, Position, ViewStyle, new XAttribute("Sketch", SketchLine.Text("Id"))));
        }

        /// <summary>A detail, named by its label, of the parent view within a circular fence.</summary>
        public DetailDrawingView AddDetailView(DrawingView ParentView, Point2d Position, DrawingViewStyleEnum ViewStyle, bool CircularFence, Point2d FenceCenter,
            object FenceRadius, object FenceCorner = null, double Scale = 1, bool ShowLabel = true, string Label = null, bool ShowBoundary = true)
        {
            // CircularFence, FenceCorner, ShowLabel and ShowBoundary are ignored here, so every
            // fence is a circle. Inventor draws a rectangular fence from FenceCorner when
            // CircularFence is false. A null Label removes the Name attribute, so the view has no
            // name.
            var view = AddView("DetailDrawingView", ParentView, Position, ViewStyle, new XAttribute("FenceX", FenceCenter.X), new XAttribute("FenceY", FenceCenter.Y), new XAttribute("FenceRadius", FenceRadius));
            view.SetAttributeValue("Name", Label);
            view.SetAttributeValue("Scale", Scale);
            return Node.Of<DetailDrawingView>(view);
        }

        /// <summary>A view of the model at the given centre and scale, with one sketch to draw in.</summary>
        public DrawingView AddAssociativeDraftView(object Model, Point2d Position, double Scale, string Name)
        {
            var view = AddView("DrawingView", Name, ((Document)Model).FullFileName, Position, Scale);
            var draft = Node.Of<DrawingView>(view);
            draft.Add("DrawingSketch", true);
            return draft;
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
            string state = State(Model);
            if (Text("ModelState") == state) return;
            Set("ModelState", state);
            DrawingViewEvents.Raise();
        }

        public Point2d Center
        {
            get { return At; }
            set { At = value; }
        }

        public DrawingSketches Sketches { get { return new DrawingSketches { View = this, List = E.Elements("DrawingSketch").Select(Of).ToList() }; } }

        /// <summary>The drawing curves of a model edge: the stand-in's views show every edge once.</summary>
        public DrawingCurvesEnumerator this[Edge ModelObject]
        {
            get { return new DrawingCurvesEnumerator { List = { new DrawingCurve { View = this, Edge = ModelObject } } }; }
        }

        public ReferencedFileDescriptor ReferencedFile { get { return new ReferencedFileDescriptor { ReferencedDocument = Model }; } }

        DrawingViewEvents events;
        public DrawingViewEvents DrawingViewEvents { get { return events ?? (events = new DrawingViewEvents()); } }

        static string State(Document model)
        {
            var xml = Encoding.UTF8.GetBytes(model.E.ToString(SaveOptions.DisableFormatting));
            using (var md5 = MD5.Create()) return Convert.ToBase64String(md5.ComputeHash(xml));
        }
    }

    public class SectionDrawingView : DrawingView { }
    public class DetailDrawingView : DrawingView { }
    public class DrawingCurvesEnumerator : Items { }

    public class DrawingCurve : InventorObject
    {
        internal DrawingView View;
        internal Edge Edge;

        /// <summary>The curve as a drawing names it: view, then the edge's Id.</summary>
        public override string ToString()
        {
            return View.Name + ":" + Edge.Text("Id");
        }
    }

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
            // Each handler is called once per update, with default enum values and a null context.
            // Inventor passes a NameValueMap as the context.
            foreach (var handler in handlers.ToList())
                handler.DynamicInvoke(default(EventTimingEnum), null, default(CommandTypesEnum), default(HandlingCodeEnum));
        }
    }

    /// <summary>A balloon of a view (View names it) at X, Y, numbered Value.</summary>
    public class Balloon : Node
    {
        public DrawingView ParentView
        {
            get { return Of<DrawingView>(E.Parent.Elements().First(e => DrawingView.IsView(e) && (string)e.Attribute("Name") == Text("View"))); }
        }

        public Point2d Position
        {
            get { return At; }
            set { At = value; }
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
        public GeneralDimensions GeneralDimensions { get { return new GeneralDimensions { Sheet = Sheet }; } }
    }

    /// <summary>Dimensions that keep their text origin, kind and the geometry they measure (Intents).</summary>
    public class GeneralDimensions : InventorObject
    {
        internal Sheet Sheet;

        GeneralDimension Add(string kind, Point2d textOrigin, params object[] content)
        {
            return Node.Of<GeneralDimension>(Sheet.Add(kind, false, new XAttribute("TextX", textOrigin.X), new XAttribute("TextY", textOrigin.Y), content));
        }

        public GeneralDimension AddLinear(Point2d TextOrigin, GeometryIntent IntentOne, object IntentTwo = null, DimensionTypeEnum DimensionType = DimensionTypeEnum.kHorizontalDimensionType)
        {
            return Add("LinearGeneralDimension", TextOrigin, new XAttribute("Type", DimensionType), new XAttribute("Intents", string.Join(" ", IntentOne, IntentTwo).Trim()));
        }

        public GeneralDimension AddRadius(Point2d TextOrigin, GeometryIntent Intent)
        {
            return Add("RadiusGeneralDimension", TextOrigin, new XAttribute("Intents", Circular(Intent)));
        }

        public GeneralDimension AddDiameter(Point2d TextOrigin, GeometryIntent Intent)
        {
            return Add("DiameterGeneralDimension", TextOrigin, new XAttribute("Intents", Circular(Intent)));
        }

        /// <summary>A radius or diameter measures a circle: on any other curve the call fails.</summary>
        static GeometryIntent Circular(GeometryIntent intent)
        {
            // A curve that is not a circle gives an ArgumentException in this stub. Inventor's API
            // reports failed calls as COM exceptions.
            if (intent.Curve.Edge.Text("Kind") != "Circle") throw new ArgumentException("The curve " + intent.Curve + " is not circular.");
            return intent;
        }
    }

    /// <summary>A drawing curve, or a point of it (a PointIntentEnum or a parameter along it).</summary>
    public class GeometryIntent : InventorObject
    {
        internal DrawingCurve Curve;
        internal object Intent;

        public override string ToString()
        {
            return Curve + (Intent == null ? "" : "@" + Convert.ToString(Intent, CultureInfo.InvariantCulture));
        }
    }

    public class DrawingNotes : Items
    {
        internal Sheet Sheet;
        public GeneralNotes GeneralNotes { get { return new GeneralNotes { Sheet = Sheet }; } }
        public LeaderNotes LeaderNotes { get { return new LeaderNotes { Sheet = Sheet }; } }
    }

    /// <summary>A text at X, Y with its justification.</summary>
    public class TextItem : Node
    {
        public Point2d Origin
        {
            get { return At; }
            set { At = value; }
        }

        public HorizontalTextAlignmentEnum HorizontalJustification
        {
            get { return (HorizontalTextAlignmentEnum)Enum.Parse(typeof(HorizontalTextAlignmentEnum), Text("HorizontalJustification")); }
            set { Set("HorizontalJustification", value); }
        }

        public VerticalTextAlignmentEnum VerticalJustification
        {
            get { return (VerticalTextAlignmentEnum)Enum.Parse(typeof(VerticalTextAlignmentEnum), Text("VerticalJustification")); }
            set { Set("VerticalJustification", value); }
        }

        public string FormattedText { get { return Text("FormattedText"); } }
    }

    public class GeneralNote : TextItem { }

    public class GeneralNotes : InventorObject
    {
        internal Sheet Sheet;

        /// <summary>
        /// TextStyle is ignored here, unlike Inventor, which applies the given text style to the
        /// note.
        /// </summary>
        public GeneralNote AddFitted(Point2d PlacementPoint, string FormattedText, object TextStyle = null)
        {
            var note = Node.Of<GeneralNote>(Sheet.Add("GeneralNote", false, new XAttribute("FormattedText", FormattedText)));
            note.Origin = PlacementPoint;
            return note;
        }
    }

    /// <summary>A note whose leader runs through points (X,Y) and points of curves.</summary>
    public class LeaderNote : TextItem
    {
        public string Leader { get { return Text("Leader"); } }
    }

    public class LeaderNotes : InventorObject
    {
        internal Sheet Sheet;

        public LeaderNote Add(ObjectCollection Leader, string FormattedText)
        {
            var leader = Leader.List.Cast<object>().Select(p => p is Point2d ? string.Format(CultureInfo.InvariantCulture, "{0},{1}", ((Point2d)p).X, ((Point2d)p).Y) : p.ToString());
            return Node.Of<LeaderNote>(Sheet.Add("LeaderNote", false, new XAttribute("FormattedText", FormattedText), new XAttribute("Leader", string.Join(" ", leader))));
        }
    }

    public class DrawingDimension : Node { }

    /// <summary>A dimension whose text stands at TextX, TextY; one between two ends (X1, Y1 and X2, Y2) can centre it.</summary>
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
