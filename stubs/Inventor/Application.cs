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
        public Document ActiveDocument { get { return Documents.Active; } }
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

        /// <summary>The open document of that file, or the file read in.</summary>
        internal Document Get(string fileName)
        {
            string path = Path.GetFullPath(fileName);
            var document = Loaded.FirstOrDefault(d => d.FullFileName == path);
            if (document == null)
            {
                document = Document.Read(path);
                document.App = App;
                Loaded.Add(document);
            }
            return document;
        }
    }
}
