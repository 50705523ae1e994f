// Stand-in for the Inventor application (a CAD system that can't be had here): documents are files
// of its own plain XML; each object of a document is a view of one element, named as its class.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Runtime.CompilerServices;
using System.Xml.Linq;
using Inventor;

namespace InventorStandIn
{
    /// <summary>An object of a document: the one view of its element.</summary>
    public abstract class Node : InventorObject
    {
        static readonly ConditionalWeakTable<XElement, Node> nodes = new ConditionalWeakTable<XElement, Node>();
        internal XElement E;

        internal static Node Of(XElement element)
        {
            return element == null ? null : nodes.GetValue(element, e =>
            {
                var node = (Node)Activator.CreateInstance(Type.GetType(typeof(Node).Namespace + "." + e.Name.LocalName));
                node.E = e;
                return node;
            });
        }

        internal static T Of<T>(XElement element) where T : Node
        {
            return (T)Of(element);
        }

        internal XElement Root { get { return E.AncestorsAndSelf().Last(); } }
        internal Document Document { get { return Of<Document>(Root); } }
        internal double Number(string name) { return (double)E.Attribute(name); }
        internal string Text(string name) { return (string)E.Attribute(name); }
        internal void Set(string name, object value) { E.SetAttributeValue(name, value); }

        /// <summary>Where the object stands (X, Y).</summary>
        internal Point2d At
        {
            get { return new Point2d { X = Number("X"), Y = Number("Y") }; }
            set
            {
                Set("X", value.X);
                Set("Y", value.Y);
            }
        }

        public string Name
        {
            get { return Text("Name"); }
            set { Set("Name", value); }
        }

        public AttributeSets AttributeSets { get { return new AttributeSets { Owner = this }; } }

        /// <summary>A new child element, with an Id unique in the document when asked for one.</summary>
        internal XElement Add(string name, bool withId, params object[] content)
        {
            var element = new XElement(name, content);
            if (withId) element.SetAttributeValue("Id", Root.Descendants().Attributes("Id").Select(a => (int)a).DefaultIfEmpty(0).Max() + 1);
            E.Add(element);
            return element;
        }

        /// <summary>The child elements of that kind and name.</summary>
        internal IEnumerable<XElement> Named(string element, string name)
        {
            return E.Elements(element).Where(e => (string)e.Attribute("Name") == name);
        }

        internal XElement ById(string id)
        {
            return Root.Descendants().First(e => (string)e.Attribute("Id") == id);
        }
    }

    public class AttributeSets : InventorObject
    {
        internal Node Owner;

        public AttributeSet this[string AttributeSetName]
        {
            get { return Node.Of<AttributeSet>(Owner.Named("AttributeSet", AttributeSetName).First()); }
        }

        public AttributeSet Add(string AttributeSetName)
        {
            return Node.Of<AttributeSet>(Owner.Add("AttributeSet", false, new XAttribute("Name", AttributeSetName)));
        }

        public bool NameIsUsed(string AttributeSetName)
        {
            return Owner.Named("AttributeSet", AttributeSetName).Any();
        }
    }

    public class AttributeSet : Node
    {
        public Attribute this[string AttributeName]
        {
            get { return Of<Attribute>(Named("Attribute", AttributeName).First()); }
        }

        public Attribute Add(string AttributeName, ValueTypeEnum ValueType, object Value)
        {
            return Of<Attribute>(Add("Attribute", false, new XAttribute("Name", AttributeName), new XAttribute("ValueType", ValueType), new XAttribute("Value", Value)));
        }

        public bool NameIsUsed(string AttributeName)
        {
            return Named("Attribute", AttributeName).Any();
        }
    }

    /// <summary>A value kept as text and read back as its value type.</summary>
    public class Attribute : Node
    {
        public object Value
        {
            get { return Text("ValueType") == ValueTypeEnum.kIntegerType.ToString() ? (object)(int)E.Attribute("Value") : Text("Value"); }
            set { Set("Value", value); }
        }
    }

    /// <summary>Finds the attributes, and the objects that carry them, anywhere in a document.</summary>
    public class AttributeManager : InventorObject
    {
        internal Document Document;

        IEnumerable<XElement> Attributes(string setName, Func<XElement, bool> match)
        {
            return Document.E.Descendants("AttributeSet").Where(s => (string)s.Attribute("Name") == setName).Elements("Attribute").Where(match);
        }

        /// <summary>Attributes of the set whose names match the pattern, where * stands for any text.</summary>
        public AttributesEnumerator FindAttributes(string AttributeSetName, string AttributeName)
        {
            var pattern = new Regex("^" + Regex.Escape(AttributeName).Replace("\\*", ".*") + "$");
            return new AttributesEnumerator { List = Attributes(AttributeSetName, a => pattern.IsMatch((string)a.Attribute("Name"))).Select(Node.Of).ToList() };
        }

        public ObjectCollection FindObjects(string AttributeSetName, string AttributeName, object AttributeValue)
        {
            var found = Attributes(AttributeSetName, a => (string)a.Attribute("Name") == AttributeName && (string)a.Attribute("Value") == Convert.ToString(AttributeValue, CultureInfo.InvariantCulture));
            return new ObjectCollection { List = found.Select(a => Node.Of(a.Parent.Parent)).ToList() };
        }
    }

    public class AttributesEnumerator : Items { }

    /// <summary>A reference key is the Id of the object it names.</summary>
    public class ReferenceKeyManager : InventorObject
    {
        internal Document Document;

        public string KeyToString(byte[] ReferenceKey)
        {
            return Convert.ToBase64String(ReferenceKey);
        }

        public void StringToKey(string ReferenceKeyString, ref byte[] ReferenceKey)
        {
            ReferenceKey = Convert.FromBase64String(ReferenceKeyString);
        }

        public object BindKeyToObject(byte[] ReferenceKey, int KeyContext = 0)
        {
            return Node.Of(Document.ById(Encoding.UTF8.GetString(ReferenceKey)));
        }
    }

    public abstract class Document : Node
    {
        internal Application App;
        public string FullFileName { get; internal set; }

        internal static Document Read(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("No such document.", path);
            var document = Of<Document>(XDocument.Load(path).Root);
            document.FullFileName = path;
            return document;
        }

        /// <summary>The file that a reference of this document names, which is relative to its folder.</summary>
        internal string Resolve(string reference)
        {
            return Resolve(FullFileName, reference);
        }

        internal static string Resolve(string documentFile, string reference)
        {
            return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(documentFile) ?? "", reference));
        }

        public virtual void Update() { }

        public AttributeManager AttributeManager { get { return new AttributeManager { Document = this }; } }
        public ReferenceKeyManager ReferenceKeyManager { get { return new ReferenceKeyManager { Document = this }; } }

        public void Save()
        {
            E.Document.Save(FullFileName);
        }

        public void Close(bool SkipSave = false)
        {
            App.Documents.Loaded.Remove(this);
        }
    }

    public class PartDocument : Document
    {
        public PartComponentDefinition ComponentDefinition
        {
            get { return new PartComponentDefinition { Part = this }; }
        }
    }

    public class PartComponentDefinition : InventorObject
    {
        internal PartDocument Part;
        public Parameters Parameters { get { return new Parameters { Part = Part }; } }
    }

    public class Parameters : InventorObject
    {
        internal PartDocument Part;

        public Parameter this[string Name]
        {
            get { return Node.Of<Parameter>(Part.Named("Parameter", Name).First()); }
        }
    }

    /// <summary>A model edge of a Kind (Line, or Circle with its centre X, Y and Radius), tagged by attribute sets.</summary>
    public class Edge : Node { }

    public class Parameter : Node
    {
        public string Expression
        {
            get { return Text("Expression"); }
            set { Set("Expression", value); }
        }
    }

    /// <summary>Occurrences with a name and a range box (MinX, MinY, MaxX, MaxY) and an Id.</summary>
    public class AssemblyDocument : Document
    {
        public AssemblyComponentDefinition ComponentDefinition { get { return new AssemblyComponentDefinition { Assembly = this }; } }

        /// <summary>Brings the drawing views of this assembly up to date, which raises their events.</summary>
        public override void Update()
        {
            foreach (var view in App.Documents.Loaded.SelectMany(d => d.E.Descendants().Where(DrawingView.IsView)).Select(Of<DrawingView>).ToList())
                if (view.Model == this) view.Update();
        }
    }

    public class AssemblyComponentDefinition : InventorObject
    {
        internal AssemblyDocument Assembly;
        public AssemblyDocument Document { get { return Assembly; } }

        public ComponentOccurrences Occurrences
        {
            get { return new ComponentOccurrences { List = Assembly.E.Elements("ComponentOccurrence").Select(Node.Of).ToList() }; }
        }

        public Box RangeBox
        {
            get
            {
                var boxes = Occurrences.List.Cast<ComponentOccurrence>().Select(o => o.RangeBox).ToList();
                return Box.Of(boxes.Min(b => b.MinPoint.X), boxes.Min(b => b.MinPoint.Y), boxes.Max(b => b.MaxPoint.X), boxes.Max(b => b.MaxPoint.Y));
            }
        }
    }

    public class ComponentOccurrences : Items { }

    public class ComponentOccurrence : Node
    {
        public AssemblyComponentDefinition Parent { get { return ((AssemblyDocument)Document).ComponentDefinition; } }

        public Box RangeBox
        {
            get { return Box.Of(Number("MinX"), Number("MinY"), Number("MaxX"), Number("MaxY")); }
        }

        public void GetReferenceKey(ref byte[] ReferenceKey, int KeyContext = 0)
        {
            ReferenceKey = Encoding.UTF8.GetBytes(Text("Id"));
        }

        /// <summary>Moves the occurrence by X and Y, as a user dragging it does.</summary>
        public void Move(double X, double Y)
        {
            foreach (var axis in new[] { "MinX", "MaxX" }) Set(axis, Number(axis) + X);
            foreach (var axis in new[] { "MinY", "MaxY" }) Set(axis, Number(axis) + Y);
        }

        /// <summary>Deletes the occurrence from its assembly, as a user does.</summary>
        public void Delete()
        {
            E.Remove();
        }
    }
}
