// Stand-in for the Inventor application (a CAD system that can't be had here): the application,
// its documents and the transient objects it makes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Inventor;

namespace InventorStandIn
{
    [ComObject, ProgId(ProgId)]
    public class Application : ContextBoundObject
    {
        internal const string ProgId = "Inventor.Application";

        public Application()
        {
            Documents = new Documents { App = this };
            RunningObjects.Enter(ProgId, this);
        }

        public Documents Documents { get; private set; }
        public bool Visible { get; set; }
        public bool ScreenUpdating { get; set; }
        public Document ActiveDocument { get { return Documents.Active; } }

        /// <summary>Ends the application, as its user does: it no longer runs.</summary>
        public void Quit()
        {
            RunningObjects.Leave(this);
        }

        public DocumentTypeEnum ActiveDocumentType
        {
            get
            {
                return ActiveDocument is DrawingDocument ? DocumentTypeEnum.kDrawingDocumentObject
                    : ActiveDocument is AssemblyDocument ? DocumentTypeEnum.kAssemblyDocumentObject
                    : DocumentTypeEnum.kPartDocumentObject;
            }
        }

        public FileManager FileManager { get { return new FileManager(); } }
        public TransientGeometry TransientGeometry { get { return new TransientGeometry(); } }
        public TransientObjects TransientObjects { get { return new TransientObjects(); } }
        public UserInterfaceManager UserInterfaceManager { get; } = new UserInterfaceManager();
        public CommandManager CommandManager { get { return new CommandManager { App = this }; } }
        public TransactionManager TransactionManager { get { return new TransactionManager(); } }
    }

    /// <summary>
    /// With no screen to pick on, Pick answers with the first object of the active document's
    /// selection that passes the filter, and Nothing when none does, as when the user cancels.
    /// </summary>
    public class CommandManager : InventorObject
    {
        internal Application App;
        static readonly Dictionary<SelectionFilterEnum, Type> filters = new Dictionary<SelectionFilterEnum, Type>
        {
            { SelectionFilterEnum.kDrawingBalloonFilter, typeof(Balloon) }
        };

        public object Pick(SelectionFilterEnum Filter, string PromptText)
        {
            return ((DrawingDocument)App.ActiveDocument).SelectSet.List.Cast<object>().FirstOrDefault(filters[Filter].IsInstanceOfType);
        }
    }

    /// <summary>The stand-in keeps no undo history: a transaction only starts, and ends or aborts.</summary>
    public class TransactionManager : InventorObject
    {
        public Transaction StartTransaction(Document Document, string DisplayName)
        {
            return new Transaction();
        }
    }

    public class Transaction : InventorObject
    {
        public void End() { }
        public void Abort() { }
    }

    public class UserInterfaceManager : InventorObject
    {
        public bool UserInteractionDisabled { get; set; }
    }

    /// <summary>The stand-in's templates lie in Templates beside it.</summary>
    public class FileManager : InventorObject
    {
        public string GetTemplateFile(DocumentTypeEnum DocumentType)
        {
            if (DocumentType != DocumentTypeEnum.kDrawingDocumentObject) throw new ArgumentException("The stand-in has templates for drawings only.");
            return Path.Combine(Path.GetDirectoryName(typeof(FileManager).Assembly.Location), "Templates", "Standard.idw");
        }
    }

    public class TransientGeometry : InventorObject
    {
        public Point2d CreatePoint2d(double XCoord, double YCoord)
        {
            return new Point2d { X = XCoord, Y = YCoord };
        }
    }

    public class Point2d : InventorObject
    {
        public double X { get; set; }
        public double Y { get; set; }
    }

    public class Box2d : InventorObject
    {
        public Point2d MinPoint { get; set; }
        public Point2d MaxPoint { get; set; }
    }

    /// <summary>A model point; the programs read X and Y only.</summary>
    public class Point : Point2d { }

    public class Box : InventorObject
    {
        public Point MinPoint { get; set; }
        public Point MaxPoint { get; set; }

        internal static Box Of(double minX, double minY, double maxX, double maxY)
        {
            return new Box { MinPoint = new Point { X = minX, Y = minY }, MaxPoint = new Point { X = maxX, Y = maxY } };
        }
    }

    public class TransientObjects : InventorObject
    {
        public ObjectCollection CreateObjectCollection(object SeedCollection = null)
        {
            var collection = new ObjectCollection();
            if (SeedCollection is Items) foreach (var item in (Items)SeedCollection) collection.List.Add(item);
            return collection;
        }

        public Color CreateColor(int Red, int Green, int Blue)
        {
            return new Color { Red = Red, Green = Green, Blue = Blue };
        }
    }

    public class Color : InventorObject
    {
        public int Red, Green, Blue;
    }

    public class ObjectsEnumerator : Items { }

    public class ObjectCollection : ObjectsEnumerator
    {
        public void Add(object Entity)
        {
            List.Add(Entity);
        }
    }

    /// <summary>A collection as the programs see one: Count, Item from 1, For Each.</summary>
    public class Items : InventorObject, IEnumerable
    {
        internal IList List = new ArrayList();
        public int Count { get { return List.Count; } }
        public object this[int Index] { get { return List[Index - 1]; } }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    /// <summary>Every document the application holds; the active one was opened or added last.</summary>
    public class Documents : InventorObject
    {
        internal Application App;
        internal readonly List<Document> Loaded = new List<Document>();
        Document active;

        internal Document Active
        {
            get { return Loaded.Contains(active) ? active : Loaded.LastOrDefault(); }
        }

        public Document Open(string FullDocumentName, bool OpenVisible = true)
        {
            var document = Get(FullDocumentName);
            if (OpenVisible) active = document;
            return document;
        }

        /// <summary>A new document from a template file; it has no file of its own until saved.</summary>
        public Document Add(DocumentTypeEnum DocumentType, string TemplateFileName = "", bool CreateVisible = true)
        {
            var document = Load(TemplateFileName);
            document.FullFileName = null;
            if (CreateVisible) active = document;
            return document;
        }

        Document Load(string path)
        {
            var document = Document.Read(path);
            document.App = App;
            Loaded.Add(document);
            return document;
        }

        /// <summary>
        /// The open document of that file, or the file read in. A file that does not exist is looked
        /// for by name in the folder INVENTOR_STANDIN_SEARCH_PATH names, as a project's search path.
        /// </summary>
        internal Document Get(string fileName)
        {
            string path = Path.GetFullPath(fileName), folder = Environment.GetEnvironmentVariable("INVENTOR_STANDIN_SEARCH_PATH");
            if (!File.Exists(path) && !string.IsNullOrEmpty(folder))
                path = Path.GetFullPath(Path.Combine(folder, fileName.Substring(fileName.LastIndexOfAny(new[] { '\\', '/' }) + 1)));
            return Loaded.FirstOrDefault(d => d.FullFileName == path) ?? Load(path);
        }
    }
}
