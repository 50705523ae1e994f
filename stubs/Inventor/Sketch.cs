// Stand-in for the Inventor application (a CAD system that can't be had here): the sketches of
// drawing views. Lines name their end points by Id, so lines that share a point follow its moves.
using System;
using System.Linq;
using System.Xml.Linq;
using Inventor;

namespace InventorStandIn
{
    public class DrawingSketches : Items
    {
        internal DrawingView View;

        public DrawingSketch Add()
        {
            return Node.Of<DrawingSketch>(View.Add("DrawingSketch", true));
        }
    }

    public class DrawingSketch : Node
    {
        public SketchLines SketchLines { get { return new SketchLines { Sketch = this }; } }
        public Profiles Profiles { get { return new Profiles { Sketch = this }; } }
        public SketchFillRegions SketchFillRegions { get { return new SketchFillRegions { Sketch = this }; } }
        public TextBoxes TextBoxes { get { return new TextBoxes { Sketch = this }; } }
        public GeometricConstraints GeometricConstraints { get { return new GeometricConstraints { Sketch = this }; } }

        /// <summary>
        /// The curve's edge in the sketch, at the view's scale: a circle keeps its centre as a point;
        /// other edges come in as plain entities.
        /// </summary>
        public SketchEntity AddByProjectingEntity(DrawingCurve Entity)
        {
            var edge = Entity.Edge;
            if (edge.Text("Kind") != "Circle") return Of<SketchEntity>(Add("SketchEntity", true, new XAttribute("Edge", edge.Text("Id"))));
            double scale = Entity.View.Number("Scale");
            var center = AddPoint(new Point2d { X = edge.Number("X") * scale, Y = edge.Number("Y") * scale });
            return Of<SketchCircle>(Add("SketchCircle", true, new XAttribute("Edge", edge.Text("Id")), new XAttribute("Center", center.Text("Id")), new XAttribute("Radius", edge.Number("Radius") * scale)));
        }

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

    public class SketchCircle : SketchEntity
    {
        public SketchPoint CenterSketchPoint { get { return Of<SketchPoint>(ById(Text("Center"))); } }
    }

    public class SketchLines : InventorObject
    {
        internal DrawingSketch Sketch;

        public SketchLine AddByTwoPoints(Point2d StartPoint, Point2d EndPoint)
        {
            return Sketch.AddLine(Sketch.AddPoint(StartPoint), Sketch.AddPoint(EndPoint));
        }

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
        public Point2d Geometry { get { return At; } }

        public void MoveTo(Point2d Position)
        {
            At = Position;
        }
    }

    /// <summary>Two entities made to meet; the stand-in solves a line and a point by moving the line.</summary>
    public class GeometricConstraints : InventorObject
    {
        internal DrawingSketch Sketch;

        public CoincidentConstraint AddCoincident(SketchEntity EntityOne, SketchEntity EntityTwo)
        {
            var line = new[] { EntityOne, EntityTwo }.OfType<SketchLine>().FirstOrDefault();
            var point = new[] { EntityOne, EntityTwo }.OfType<SketchPoint>().FirstOrDefault();
            // Any pair other than a line and a point throws here, whereas Inventor also accepts
            // other pairs, such as two sketch points.
            if (line == null || point == null) throw new NotSupportedException("The stand-in makes a line and a point coincident only.");
            Point2d start = line.StartSketchPoint.At, end = line.EndSketchPoint.At, to = point.At;
            double dx = to.X - (start.X + end.X) / 2, dy = to.Y - (start.Y + end.Y) / 2;
            line.StartSketchPoint.At = new Point2d { X = start.X + dx, Y = start.Y + dy };
            line.EndSketchPoint.At = new Point2d { X = end.X + dx, Y = end.Y + dy };
            return Node.Of<CoincidentConstraint>(Sketch.Add("CoincidentConstraint", false, new XAttribute("One", EntityOne.Text("Id")), new XAttribute("Two", EntityTwo.Text("Id"))));
        }
    }

    public class CoincidentConstraint : Node { }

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

    public class TextBox : TextItem
    {
        public new string Text
        {
            get { return Text("Text"); }
            set { Set("Text", value); }
        }
    }
}
