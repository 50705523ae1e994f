/*
 * A small fixed window with two buttons drives a running Inventor session to build a dimensioned
 * drawing of a part. The Create Drawing handler attaches to Inventor, creates a drawing with a
 * sheet, border and title block, and opens the part. It then finds edges tagged with attributes
 * and places views on the sheet. The order of steps matters: edges are found before any view
 * exists, the section view needs a finished sketch, and the detail view and leader note build on
 * the section view. Message boxes pause the user between stages.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.VisualBasic;

using Inventor;

namespace AutoDrawing
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	public class Form1 : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button _btnDraw;

		private System.Windows.Forms.Button _btnCancel;

		public Form1()
			: base()
		{
			//This call is required by the designer.
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			// The finally block lets the base form dispose its own resources even if disposing the
			// component list throws.
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		/// <summary>
		/// The designer fields are set through the btnDraw and btnCancel properties, so these
		/// assignments are also what wire up the Click handlers.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnDraw = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			//
			//btnDraw
			//
			this.btnDraw.Location = new System.Drawing.Point(12, 12);
			this.btnDraw.Name = "btnDraw";
			this.btnDraw.Size = new System.Drawing.Size(104, 23);
			this.btnDraw.TabIndex = 0;
			this.btnDraw.Text = "Create Drawing";
			this.btnDraw.UseVisualStyleBackColor = false;
			//
			//btnCancel
			//
			this.btnCancel.Location = new System.Drawing.Point(77, 54);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			//
			//Form1
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(164, 86);
			this.ControlBox = false;
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnDraw);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "Form1";
			this.Text = "Auto Drawing";
			this.ResumeLayout(false);
		}

		internal virtual System.Windows.Forms.Button btnDraw
		{
			get
			{
				return _btnDraw;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				// The old button is detached before the new one is attached, so swapping buttons
				// never leaves a handler on both or adds it twice.
				System.EventHandler handler = new System.EventHandler(btnDraw_Click);
				if (_btnDraw != null)
				{
					_btnDraw.Click -= handler;
				}
				_btnDraw = value;
				if (_btnDraw != null)
				{
					_btnDraw.Click += handler;
				}
			}
		}

		internal virtual System.Windows.Forms.Button btnCancel
		{
			get
			{
				return _btnCancel;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				System.EventHandler handler = new System.EventHandler(btnCancel_Click);
				if (_btnCancel != null)
				{
					_btnCancel.Click -= handler;
				}
				_btnCancel = value;
				if (_btnCancel != null)
				{
					_btnCancel.Click += handler;
				}
			}
		}

		private void btnDraw_Click(System.Object sender, System.EventArgs e)
		{
			//Create the Inventor application object, error message if Inventor is not running
			Inventor.Application invApplication = null;
			try
			{
				// This attaches to an Inventor instance that is already running and starts none;
				// if none is found the form reports it and closes without drawing anything.
				invApplication = (Inventor.Application)Interaction.GetObject(null, "Inventor.Application");
			}
			catch (Exception ex)
			{
				Interaction.MsgBox("Inventor must be running.", MsgBoxStyle.OkOnly);
				this.Close();
				return;
			}

			//Declare drawing document object variable
			DrawingDocument invDrawing;
			//Create a new drawing document
			invDrawing = (DrawingDocument)invApplication.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, invApplication.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject));
			//Add a new sheet
			Sheet invSheet;
			invSheet = invDrawing.Sheets.Add(DrawingSheetSizeEnum.kCDrawingSheetSize, PageOrientationTypeEnum.kLandscapePageOrientation, "Sample Sheet");
			//Add a border
			Border invBorder;
			invBorder = invSheet.AddDefaultBorder();
			//Add a title block
			TitleBlockDefinition invTitleDef;
			// A title block definition with this name must exist in the drawing made from the
			// default template, or the indexer fails.
			invTitleDef = invDrawing.TitleBlockDefinitions["ANSI - Large"];
			TitleBlock invTitleBlock;
			invTitleBlock = invSheet.AddTitleBlock(invTitleDef);

			//Open the part file
			PartDocument invPart;
			// The second argument opens the part without showing a window; the part is only used
			// as the source model for the views.
			invPart = (PartDocument)invApplication.Documents.Open("C:\\Users\\gartalin\\OneDrive\\Documents\\Presentations\\AU 2019\\Examples\\Models\\CarbIntakePlate_Auto.ipt", false);
			//Get the transient geometry object
			TransientGeometry invTransGeom;
			invTransGeom = invApplication.TransientGeometry;

			//Find edges for use later
			Edge[] invEdges = new Edge[11];
			// The edges are found by attribute values "Edge0" through "Edge10", which fill array
			// slots 0 to 10 in order. Each lookup takes item 1 because Inventor collections are
			// 1-based, so each tag must match at least one object.
			int n = 0;
			do
			{
				ObjectCollection invAtt;
				invAtt = invPart.AttributeManager.FindObjects("Name", "Name", "Edge" + n.ToString());
				invEdges[n] = (Inventor.Edge)invAtt[1];
				n = n + 1;
			} while (n <= 10);

			//Create the base and orthographic views
			Interaction.MsgBox("Create base and orthographic views.", MsgBoxStyle.OkOnly);
			DrawingView invFrontView;
			// The front view is the parent of every later view. The projected top and side views
			// inherit its scale, and the section and detail views chain from it.
			invFrontView = invSheet.DrawingViews.AddBaseView(invPart, invTransGeom.CreatePoint2d(12, 15), 8, ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineDrawingViewStyle);
			DrawingView invTopView;
			invTopView = invSheet.DrawingViews.AddProjectedView(invFrontView, invTransGeom.CreatePoint2d(12, 30));
			DrawingView invSideView;
			invSideView = invSheet.DrawingViews.AddProjectedView(invFrontView, invTransGeom.CreatePoint2d(44, 33), DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle);

			//Create the section view
			Interaction.MsgBox("Create section view.", MsgBoxStyle.OkOnly);
			DrawingSketch invSketch;
			invSketch = invFrontView.Sketches.Add();
			// The sketch must be in edit mode while geometry and constraints are added, and
			// ExitEdit must run before the section view can use it.
			invSketch.Edit();
			DrawingCurvesEnumerator invCurvesEnum;
			invCurvesEnum = invFrontView[invEdges[10]];
			DrawingCurve invCurve;
			invCurve = invCurvesEnum[1];
			SketchEntity invEntity;
			// Edge 10's curve in the front view is projected into the sketch so its center point
			// can serve as an anchor for the cut line.
			invEntity = invSketch.AddByProjectingEntity(invCurve);
			SketchLine invLine;
			// The cut line runs 1.6 units vertically through the sketch origin; the coincident
			// constraint below moves it onto the projected curve's center.
			invLine = invSketch.SketchLines.AddByTwoPoints(invTransGeom.CreatePoint2d(0, 0.8), invTransGeom.CreatePoint2d(0, -0.8));
			// The projected entity is typed only as SketchEntity, so CenterSketchPoint is read
			// through late binding on whatever concrete object the projection returned.
			SketchEntity invCenterPoint = (SketchEntity)invEntity.GetType().InvokeMember("CenterSketchPoint", System.Reflection.BindingFlags.GetProperty, null, invEntity, null);
			invSketch.GeometricConstraints.AddCoincident((SketchEntity)invLine, invCenterPoint);
			invSketch.ExitEdit();

			SectionDrawingView invSectionView;
			invSectionView = invSheet.DrawingViews.AddSectionView(invFrontView, invSketch, invTransGeom.CreatePoint2d(28, 10), DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle);

			//Create the detail view
			Interaction.MsgBox("Create detail view.", MsgBoxStyle.OkOnly);
			DetailDrawingView invDetailView;
			// The detail view takes its geometry from the section view, with a circular fence
			// centered at (25, 17.5), radius 2, and the label "A".
			invDetailView = invSheet.DrawingViews.AddDetailView(invSectionView, invTransGeom.CreatePoint2d(42, 17), DrawingViewStyleEnum.kFromBaseDrawingViewStyle, true, invTransGeom.CreatePoint2d(25, 17.5), 2, Type.Missing, 16, true, "A", true);

			//Dimension curves in views
			Interaction.MsgBox("Create dimensions to the curves in the views.", MsgBoxStyle.OkOnly);
			DrawingCurve invRadCurve;
			// A model edge can map to several curves in one view, and only the first is used for
			// each dimension.
			invCurvesEnum = invFrontView[invEdges[0]];
			invRadCurve = invCurvesEnum[1];
			DrawingCurve invLinearCurve;
			invCurvesEnum = invFrontView[invEdges[1]];
			invLinearCurve = invCurvesEnum[1];
			DrawingCurve invLinearCurve2;
			invCurvesEnum = invFrontView[invEdges[2]];
			invLinearCurve2 = invCurvesEnum[1];
			DrawingCurve invLinearCurve3;
			invCurvesEnum = invFrontView[invEdges[3]];
			invLinearCurve3 = invCurvesEnum[1];
			DrawingCurve invLinearCurve4;
			invCurvesEnum = invFrontView[invEdges[4]];
			invLinearCurve4 = invCurvesEnum[1];
			DrawingCurve invLinearCurve5;
			invCurvesEnum = invFrontView[invEdges[5]];
			invLinearCurve5 = invCurvesEnum[1];
			DrawingCurve invDiaCurve;
			invCurvesEnum = invFrontView[invEdges[10]];
			invDiaCurve = invCurvesEnum[1];
			DrawingCurve invVertCurve;
			invCurvesEnum = invTopView[invEdges[0]];
			invVertCurve = invCurvesEnum[1];
			DrawingCurve invVertCurve2;
			invCurvesEnum = invTopView[invEdges[6]];
			invVertCurve2 = invCurvesEnum[1];
			DrawingCurve invVertCurve3;
			invCurvesEnum = invTopView[invEdges[8]];
			invVertCurve3 = invCurvesEnum[1];

			GeneralDimensions invDimensions;
			invDimensions = invSheet.DrawingDimensions.GeneralDimensions;
			GeneralDimension invDimension;
			invDimension = invDimensions.AddLinear(invTransGeom.CreatePoint2d(19, 15), invSheet.CreateGeometryIntent(invLinearCurve), invSheet.CreateGeometryIntent(invLinearCurve2), DimensionTypeEnum.kVerticalDimensionType);
			invDimension = invDimensions.AddLinear(invTransGeom.CreatePoint2d(12, 7), invSheet.CreateGeometryIntent(invLinearCurve3), invSheet.CreateGeometryIntent(invLinearCurve4), DimensionTypeEnum.kHorizontalDimensionType);
			invDimension = invDimensions.AddRadius(invTransGeom.CreatePoint2d(19, 22), invSheet.CreateGeometryIntent(invRadCurve));
			invDimension = invDimensions.AddDiameter(invTransGeom.CreatePoint2d(5, 9), invSheet.CreateGeometryIntent(invDiaCurve));
			// Point intents set to the start points measure the vertical gap between two curve
			// endpoints in the top view, not between whole curves.
			invDimension = invDimensions.AddLinear(invTransGeom.CreatePoint2d(19, 32.5), invSheet.CreateGeometryIntent(invVertCurve, PointIntentEnum.kStartPointIntent), invSheet.CreateGeometryIntent(invVertCurve3, PointIntentEnum.kStartPointIntent), DimensionTypeEnum.kVerticalDimensionType);
			invDimension = invDimensions.AddLinear(invTransGeom.CreatePoint2d(19, 30), invSheet.CreateGeometryIntent(invVertCurve, PointIntentEnum.kStartPointIntent), invSheet.CreateGeometryIntent(invVertCurve2), DimensionTypeEnum.kVerticalDimensionType);
			// With no second intent, this single-curve dimension measures the horizontal extent of
			// edge 6's curve in the top view.
			invDimension = invDimensions.AddLinear(invTransGeom.CreatePoint2d(12, 25), invSheet.CreateGeometryIntent(invVertCurve2), Type.Missing, DimensionTypeEnum.kHorizontalDimensionType);
			//Create a leader note
			Interaction.MsgBox("Create a text box with a leader.", MsgBoxStyle.OkOnly);
			DrawingCurve invLeaderCurve;
			invCurvesEnum = invDetailView[invEdges[9]];
			invLeaderCurve = invCurvesEnum[1];

			ObjectCollection invLeaderColl;
			invLeaderColl = invApplication.TransientObjects.CreateObjectCollection();
			invLeaderColl.Add(invTransGeom.CreatePoint2d(38, 21));
			// The intent attaches to the detail-view curve of edge 9 at parameter 0.6 along it.
			// Together with the sheet point, it sets the leader's path.
			invLeaderColl.Add(invSheet.CreateGeometryIntent(invLeaderCurve, 0.6));
			LeaderNote invLeaderNote;
			invLeaderNote = invSheet.DrawingNotes.LeaderNotes.Add(invLeaderColl, "Text with a leader");
		}
		/// <summary>
		/// Cancel only closes the form; nothing in Inventor is touched.
		/// </summary>
		private void btnCancel_Click(System.Object sender, System.EventArgs e)
		{
			this.Close();
		}
	}
}
