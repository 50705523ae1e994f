/*
 * Lets the user pick stored notes and place them as one general note on the active sheet of a
 * running Inventor drawing. On load, titles and texts from Notes.xml fill m_noteList and the
 * titles are listed. Place joins the checked texts, attaches to Inventor and adds the note inside
 * a transaction. The listed title is the only key back to a note's text.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Inventor;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace CustomNotes
{
public partial class Form1 : System.Windows.Forms.Form
{
    /// <summary>
    /// Maps each note title to its formatted text; the keys are exactly the strings shown in
    /// chkListNotes.
    /// </summary>
    private Dictionary<string,string> m_noteList;


    public Form1()
    {
        Load += Form1_Load;
        m_noteList = new Dictionary<string, string>();
        InitializeComponent();
    }

    private void Form1_Load(object sender, System.EventArgs e)
    {
        var assemblyLocation = System.Reflection.Assembly.GetExecutingAssembly().Location;
        // Notes.xml is read from the folder holding this assembly, not the working directory; if
        // it is missing, Load throws before any title is listed.
        var xmlFileLocation = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(assemblyLocation), "Notes.xml");
        var xmlDoc = new System.Xml.XmlDocument();
        xmlDoc.XmlResolver = null;

        xmlDoc.Load(xmlFileLocation);

        // Only Note elements directly under a root named Notes match; this path is case-sensitive,
        // unlike the child-name tests below.
        var noteNodeList = xmlDoc.SelectNodes("Notes/Note");

        foreach (XmlNode noteNode in noteNodeList)
        {
            var noteTitle = "";
            var noteText = "";
            foreach (XmlNode noteChildNode in noteNode.ChildNodes)
            {
                // Names are upper-cased, so Title and TITLE both match; a missing child leaves the
                // empty string, and a repeated one keeps its last value.
                if (noteChildNode.Name.ToUpper() == "TITLE")
                {
                    noteTitle = noteChildNode.InnerText;
                }
            else if (noteChildNode.Name.ToUpper() == "FORMATTEDTEXT")
                {
                noteText = noteChildNode.InnerText;
                }
            }
            // Add throws on a duplicate title, including two untitled notes that are both keyed by
            // the empty string, which stops the remaining notes from loading.
            m_noteList.Add(noteTitle, noteText);
        }

        foreach (KeyValuePair<string, string> entry in m_noteList)
        {
            chkListNotes.Items.Add(entry.Key,false);
        }

    }

    private void btnCancel_Click(object sender, System.EventArgs e)
    {
        Close();
    }

    private void btnPlace_Click(object sender, System.EventArgs e)
    {
        var noteText = "";
        var noteCounter = 0;
        
        foreach (object item in chkListNotes.CheckedItems)
        {
            var noteKey = Conversions.ToString(item);
            var itemText = m_noteList[noteKey];
            // The first note gets no separator and later ones are prefixed with <Br/>: with
            // numbering on and A and B checked, the result is "1. A<Br/>2. B".
            if (noteText == "")
            {
                if (chkAddNumbers.Checked)
                {
                    noteCounter = noteCounter + 1;
                    noteText = noteCounter.ToString() + ". " + itemText;
                }
                else
                {
                    noteText = itemText;
                }
            }
            else if (chkAddNumbers.Checked)
            {
                noteCounter = noteCounter + 1;
                noteText = noteText + "<Br/>" + noteCounter.ToString() + ". " + itemText;
            }
            else
            {
                noteText = noteText + "<Br/>" + itemText;
            }
        
    }

    Inventor.Application inventorApplication;
    DrawingDocument inventorDrawingDoc;

    try
    {
        // Attaches to an instance that is already running; if none is running, the call throws and
        // the message below is shown.
        inventorApplication = (Inventor.Application)Interaction.GetObject(null, "Inventor.Application");
        inventorDrawingDoc = (DrawingDocument)inventorApplication.ActiveDocument;
    }
    catch (Exception ex)
    {
        Interaction.MsgBox("Inventor must be running and drawing document active.", MsgBoxStyle.OkOnly, null);
        return;
    }
    

    
    var noteTransaction = inventorApplication.TransactionManager.StartTransaction((_Document)inventorDrawingDoc,"Add Notes");
    try
    {
        var activeSheet = inventorDrawingDoc.ActiveSheet;
        // Half a unit inside the border's left and top edges: a border from (1, 1) to (40, 28)
        // gives (1.5, 27.5).
        var noteLocation = inventorApplication.TransientGeometry.CreatePoint2d(activeSheet.Border.RangeBox.MinPoint.X + 0.5, activeSheet.Border.RangeBox.MaxPoint.Y - 0.5);
        var generalNote = activeSheet.DrawingNotes.GeneralNotes.AddFitted(noteLocation, noteText, System.Reflection.Missing.Value);
        generalNote.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextLeft;
        generalNote.VerticalJustification = VerticalTextAlignmentEnum.kAlignTextUpper;

        // End commits the note as one undoable "Add Notes" step. An exception before this line
        // aborts the transaction below, which undoes what was done within it.
        noteTransaction.End();
    }
    catch (Exception ex)
    {
        // For example, a sheet with no border.
        noteTransaction.Abort();
        Interaction.MsgBox("The notes could not be placed: " + ex.Message, MsgBoxStyle.OkOnly, null);
    }
}
}
}
