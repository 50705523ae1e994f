// Stand-in for the Inventor application (a CAD system that can't be had here): the sketches of
// drawing views. Lines name their end points by Id, so lines that share a point follow its moves.
using System.Linq;
using System.Xml.Linq;
using Inventor;

namespace InventorStandIn
{
    public class DrawingSketches : Items
    {
        internal DrawingView View;
    }

    public class DrawingSketch : Node
    {
        public SketchLines SketchLines { get { return new SketchLines { Sketch = this }; } }
        public Profiles Profiles { get { return new Profiles { Sketch = this }; } }
        public SketchFillRegions SketchFillRegions { get { return new SketchFillRegions { Sketch = this }; } }
        public TextBoxes TextBoxes { get { return new TextBoxes { Sketch = this }; } }

        // The stand-in's sketches take geometry in and out of edit alike.
        public void Edit() { }
        public void ExitEdit() { }

        internal SketchPoint AddPoint(Point2d position)
        {
            return Of<SketchPoint>(Add("SketchPoint", true, new XAttribute("X", position.X), new XAttribute("Y", position.Y)));
        }

        internal SketchLine AddLine(SketchPoint start, SketchPoint end)
        {
            return Of<SketchLine>(Add("SketchLine", true, new XAttribute("Start", start.Text("Id")), new XAttribute("End", end.Text("Id"))));
        }
    }

    public class SketchEntity : Node { }

    public class SketchEntitiesEnumerator : Items { }

    public class SketchLines : InventorObject
    {
        internal DrawingSketch Sketch;

        /// <summary>Four lines round the rectangle of the two corners, each corner a point of two lines.</summary>
        public SketchEntitiesEnumerator AddAsTwoPointRectangle(Point2d PointOne, Point2d PointTwo)
        {
            var corners = new[] { PointOne, new Point2d { X = PointOne.X, Y = PointTwo.Y }, PointTwo, new Point2d { X = PointTwo.X, Y = PointOne.Y } }
                .Select(Sketch.AddPoint).ToList();
            return new SketchEntitiesEnumerator { List = Enumerable.Range(0, 4).Select(i => Sketch.AddLine(corners[i], corners[(i + 1) % 4])).ToList() };
        }
    }

    public class SketchLine : SketchEntity
    {
        public SketchPoint StartSketchPoint { get { return Of<SketchPoint>(ById(Text("Start"))); } }
        public SketchPoint EndSketchPoint { get { return Of<SketchPoint>(ById(Text("End"))); } }
    }

    public class SketchPoint : SketchEntity
    {
        public DrawingSketch Parent { get { return Of<DrawingSketch>(E.Parent); } }
        public Point2d Geometry { get { return new Point2d { X = Number("X"), Y = Number("Y") }; } }

        public void MoveTo(Point2d Position)
        {
            Set("X", Position.X);
            Set("Y", Position.Y);
        }
    }

    /// <summary>The closed region of the curves (their Ids).</summary>
    public class Profile : Node { }

    public class Profiles : InventorObject
    {
        internal DrawingSketch Sketch;

        public Profile AddForSolid(bool Combine, ObjectCollection Curves)
        {
            return Node.Of<Profile>(Sketch.Add("Profile", true, new XAttribute("Curves", string.Join(" ", Curves.List.Cast<Node>().Select(c => c.Text("Id"))))));
        }
    }

    public class SketchFillRegion : Node { }

    public class SketchFillRegions : InventorObject
    {
        internal DrawingSketch Sketch;

        public SketchFillRegion Add(Profile Profile, Color Color)
        {
            return Node.Of<SketchFillRegion>(Sketch.Add("SketchFillRegion", true, new XAttribute("Profile", Profile.Text("Id")),
                new XAttribute("Color", string.Join(",", Color.Red, Color.Green, Color.Blue))));
        }
    }

    public class TextBoxes : InventorObject
    {
        internal DrawingSketch Sketch;

        public TextBox AddFitted(Point2d Position, string Text)
        {
            var textBox = Node.Of<TextBox>(Sketch.Add("TextBox", true, new XAttribute("Text", Text)));
            textBox.Origin = Position;
            return textBox;
        }
    }

    public class TextBox : SketchEntity
    {
        public string Text
        {
            get { return Text("Text"); }
            set { Set("Text", value); }
        }

        public Point2d Origin
        {
            get { return new Point2d { X = Number("X"), Y = Number("Y") }; }
            set
            {
                Set("X", value.X);
                Set("Y", value.Y);
            }
        }

        public HorizontalTextAlignmentEnum HorizontalJustification
        {
            get { return (HorizontalTextAlignmentEnum)System.Enum.Parse(typeof(HorizontalTextAlignmentEnum), Text("HorizontalJustification")); }
            set { Set("HorizontalJustification", value); }
        }

        public VerticalTextAlignmentEnum VerticalJustification
        {
            get { return (VerticalTextAlignmentEnum)System.Enum.Parse(typeof(VerticalTextAlignmentEnum), Text("VerticalJustification")); }
            set { Set("VerticalJustification", value); }
        }
    }
}
