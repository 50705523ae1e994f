// Stand-in for the Inventor application (a CAD system that can't be had here): documents are files
// of its own plain XML; each object of a document is a view of one element, named as its class.
using System;
using System.IO;
using System.Linq;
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

        internal Document Document { get { return Of<Document>(E.AncestorsAndSelf().Last()); } }
        internal double Number(string name) { return (double)E.Attribute(name); }
        internal string Text(string name) { return (string)E.Attribute(name); }
        internal void Set(string name, object value) { E.SetAttributeValue(name, value); }

        public virtual string Name
        {
            get { return Text("Name"); }
            set { Set("Name", value); }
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
            return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(FullFileName) ?? "", reference));
        }

        public virtual void Update() { }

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
            get
            {
                var parameter = Part.E.Elements("Parameter").FirstOrDefault(e => (string)e.Attribute("Name") == Name);
                if (parameter == null) throw new ArgumentException("The part has no parameter " + Name + ".");
                return Node.Of<Parameter>(parameter);
            }
        }
    }

    public class Parameter : Node
    {
        public string Expression
        {
            get { return Text("Expression"); }
            set { Set("Expression", value); }
        }
    }
}
