// Stand-in for the Inventor application (a CAD system that can't be had here): the Apprentice
// server, which opens documents without the application and copies them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace InventorStandIn
{
    [ComObject, ProgId("Inventor.ApprenticeServer")]
    public class ApprenticeServerComponent : ContextBoundObject
    {
        public ApprenticeServerDocument Open(string FullDocumentName)
        {
            return new ApprenticeServerDocument(FullDocumentName);
        }

        public FileSaveAs FileSaveAs { get { return new FileSaveAs(); } }
    }

    public class ApprenticeServerDocument : InventorObject
    {
        internal readonly string FullFileName;
        internal readonly XDocument Xml;

        internal ApprenticeServerDocument(string fileName)
        {
            FullFileName = Path.GetFullPath(fileName);
            Xml = XDocument.Load(FullFileName);
        }

        /// <summary>The files that the document's views refer to, each once.</summary>
        public ApprenticeServerDocuments ReferencedFiles
        {
            get
            {
                var files = Xml.Descendants().Attributes("File").Select(a => Resolve(a.Value)).Distinct();
                return new ApprenticeServerDocuments { List = files.Select(f => new ApprenticeServerDocument(f)).ToList() };
            }
        }

        internal string Resolve(string reference)
        {
            return Document.Resolve(FullFileName, reference);
        }

        public void Close() { }
    }

    public class ApprenticeServerDocuments : Items { }

    public class FileSaveAs : InventorObject
    {
        readonly List<KeyValuePair<ApprenticeServerDocument, string>> files = new List<KeyValuePair<ApprenticeServerDocument, string>>();

        public void AddFileToSave(ApprenticeServerDocument Document, string FileName)
        {
            files.Add(new KeyValuePair<ApprenticeServerDocument, string>(Document, Path.GetFullPath(FileName)));
        }

        /// <summary>
        /// Writes each added document to its new name; a reference to a document copied in the same
        /// save names the copy.
        /// </summary>
        public void ExecuteSaveCopyAs()
        {
            var copies = files.GroupBy(f => f.Key.FullFileName).ToDictionary(g => g.Key, g => g.First().Value);
            foreach (var file in files)
            {
                var xml = new XDocument(file.Key.Xml);
                foreach (var reference in xml.Descendants().Attributes("File"))
                {
                    string copy;
                    if (copies.TryGetValue(file.Key.Resolve(reference.Value), out copy))
                        reference.Value = Path.GetDirectoryName(copy) == Path.GetDirectoryName(file.Value) ? Path.GetFileName(copy) : copy;
                }
                xml.Save(file.Value);
            }
        }
    }
}
