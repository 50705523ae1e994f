/*
 * Declares the Inventor object model as plain C# interfaces and enums that the programs compile
 * against. When DispatchProxy hands out an object, it accepts a cast to any interface here whose
 * name matches the object's class or a base class, once a leading underscore is dropped. It then
 * forwards each member call by name. So the member names here decide what runs, not the interface
 * identity. Results and ByRef arguments come back wrapped in proxies, and enums and numbers are
 * converted by value between the two sides.
 */
using System.Collections;
using System.Runtime.InteropServices;

namespace Inventor
{
// The Inventor types that the six programs call and no other file declares, with only the members
// they call. Collections that a program enumerates derive from IEnumerable.

public interface _Document { }
public interface Documents
{
    /// <summary>
    /// The Documents class that DispatchProxy forwards to reads the template into a new document
    /// and clears its file name until it is saved. It marks the document active only when
    /// CreateVisible is true.
    /// </summary>
    _Document Add(DocumentTypeEnum DocumentType, string TemplateFileName = "", bool CreateVisible = true);
    /// <summary>
    /// A file already loaded comes back as the same document rather than a second copy. A path that
    /// does not exist is retried by bare file name in a folder named by an environment variable.
    /// With OpenVisible false the document is not set active, though it still counts as active when
    /// none was ever set, since Active falls back to the last loaded document.
    /// </summary>
    _Document Open(string FullDocumentName, bool OpenVisible = true);
}
/// <summary>
/// The FileManager class behind this returns a path only for kDrawingDocumentObject, pointing to
/// Standard.idw in a Templates folder beside its assembly. Any other type throws ArgumentException.
/// </summary>
public interface FileManager { string GetTemplateFile(DocumentTypeEnum DocumentType); }
public interface UserInterfaceManager { bool UserInteractionDisabled { get; set; } }
/// <summary>
/// Pick takes no user input. It returns the first object in the active drawing's selection set
/// whose type is mapped to the filter (kDrawingBalloonFilter maps to Balloon), or null when none
/// matches.
/// </summary>
public interface CommandManager { object Pick(SelectionFilterEnum Filter, string PromptText); }
public interface TransactionManager { Transaction StartTransaction(_Document Document, string DisplayName); }
public interface Transaction { void End(); void Abort(); }

/// <summary>
/// Each call makes a new point object, so changing one point later leaves the others unchanged.
/// </summary>
public interface TransientGeometry { Point2d CreatePoint2d(double XCoord, double YCoord); }
public interface Point2d { double X { get; set; } double Y { get; set; } }
/// <summary>
/// Only getters are declared here, although the class behind a Box's corners derives from Point2d.
/// </summary>
public interface Point { double X { get; } double Y { get; } }
public interface Box { Point MinPoint { get; } Point MaxPoint { get; } }
public interface TransientObjects
{
    /// <summary>
    /// When SeedCollection is omitted, C# passes Missing.Value. DispatchProxy replaces that with
    /// the target parameter's default, null, so the collection starts empty. A seed that is an
    /// Items collection has its entries copied in.
    /// </summary>
    ObjectCollection CreateObjectCollection([Optional] object SeedCollection);
    /// <summary>
    /// The three channel values are stored exactly as given.
    /// </summary>
    object CreateColor(int Red, int Green, int Blue);
}
/// <summary>
/// The Items class behind this indexes from 1. With Count 3, this[1] is the first entry and this[3]
/// the last, while this[0] throws because it reads List[-1].
/// </summary>
public interface ObjectsEnumerator : IEnumerable { int Count { get; } object this[int Index] { get; } }
/// <summary>
/// Add appends at the end, so right afterwards the new entry's index equals Count.
/// </summary>
public interface ObjectCollection : ObjectsEnumerator { void Add(object Entity); }

public interface AttributeManager
{
    ObjectCollection FindObjects(string AttributeSetName, string AttributeName, object AttributeValue);
    AttributesEnumerator FindAttributes(string AttributeSetName, string AttributeName);
}
public interface AttributesEnumerator : IEnumerable { }
public interface AttributeSets
{
    AttributeSet this[string AttributeSetName] { get; }
    AttributeSet Add(string AttributeSetName);
    bool NameIsUsed(string AttributeSetName);
}
public interface AttributeSet
{
    Attribute this[string AttributeName] { get; }
    Attribute Add(string AttributeName, ValueTypeEnum ValueType, object Value);
    bool NameIsUsed(string AttributeName);
}
public interface Attribute { string Name { get; } object Value { get; set; } }
public interface ReferenceKeyManager
{
    string KeyToString(byte[] ReferenceKey);
    /// <summary>
    /// ReferenceKey comes back filled because DispatchProxy's Call copies every argument back from
    /// the invoked method after the call.
    /// </summary>
    void StringToKey(string ReferenceKeyString, ref byte[] ReferenceKey);
    object BindKeyToObject(byte[] ReferenceKey, int KeyContext);
}

public interface PartDocument
{
    AttributeManager AttributeManager { get; }
    PartComponentDefinition ComponentDefinition { get; }
    void Update();
    void Save();
    void Close(bool SkipSave = false);
}
public interface PartComponentDefinition { Parameters Parameters { get; } }
public interface Parameters { Parameter this[string Name] { get; } }
public interface Parameter { string Expression { get; set; } }
public interface Edge { }

public interface AssemblyDocument
{
    AssemblyComponentDefinition ComponentDefinition { get; }
    ReferenceKeyManager ReferenceKeyManager { get; }
}
public interface AssemblyComponentDefinition
{
    Box RangeBox { get; }
    ComponentOccurrences Occurrences { get; }
    object Document { get; }
}
public interface ComponentOccurrences : IEnumerable { }
public interface ComponentOccurrence
{
    string Name { get; }
    AssemblyComponentDefinition Parent { get; }
    Box RangeBox { get; }
    /// <summary>
    /// The key reaches the caller through the ByRef copy-back in DispatchProxy, as with
    /// StringToKey.
    /// </summary>
    void GetReferenceKey(ref byte[] ReferenceKey, int KeyContext);
}

public interface PropertySets { PropertySet this[string Name] { get; } }
public interface PropertySet
{
    Property this[string Name] { get; }
    Property Add(object PropertyValue, string Name);
}
public interface Property { object Value { get; set; } }
public interface SelectSet : IEnumerable { }

public interface Sheets : IEnumerable
{
    Sheet this[int Index] { get; }
    Sheet Add(DrawingSheetSizeEnum SheetSize, PageOrientationTypeEnum Orientation, string SheetName);
}
public interface Sheet
{
    object Parent { get; }
    DrawingViews DrawingViews { get; }
    DrawingDimensions DrawingDimensions { get; }
    DrawingNotes DrawingNotes { get; }
    Balloons Balloons { get; }
    Border Border { get; }
    TitleBlock TitleBlock { get; }
    Border AddDefaultBorder();
    TitleBlock AddTitleBlock(TitleBlockDefinition TitleBlockDefinition);
    /// <summary>
    /// Omitting Intent sends Missing.Value, which DispatchProxy turns into the target parameter's
    /// default.
    /// </summary>
    GeometryIntent CreateGeometryIntent(DrawingCurve Geometry, [Optional] object Intent);
    void Activate();
    void Delete(bool RetainDependentViews = false);
}
public interface TitleBlockDefinitions { TitleBlockDefinition this[string Name] { get; } }
public interface TitleBlockDefinition { }
public interface TitleBlock { Box2d RangeBox { get; } }
public interface Balloons : IEnumerable { }
public interface DrawingNote { }
public interface LeaderNotes { LeaderNote Add(ObjectCollection Leader, string FormattedText); }
public interface LeaderNote { }

public interface DrawingViews : IEnumerable
{
    DrawingView this[int Index] { get; }
    DrawingView AddBaseView(object Model, Point2d Position, double Scale, ViewOrientationTypeEnum ViewOrientation, DrawingViewStyleEnum ViewStyle);
    /// <summary>
    /// When ViewStyle is left out, the call passes kFromBaseDrawingViewStyle, which is value 0.
    /// </summary>
    DrawingView AddProjectedView(DrawingView ParentView, Point2d Position, DrawingViewStyleEnum ViewStyle = DrawingViewStyleEnum.kFromBaseDrawingViewStyle);
    SectionDrawingView AddSectionView(DrawingView ParentView, DrawingSketch SketchLine, Point2d Position, DrawingViewStyleEnum ViewStyle);
    /// <summary>
    /// FenceCorner is optional but required parameters follow it. A caller can leave it out only by
    /// naming the later arguments.
    /// </summary>
    DetailDrawingView AddDetailView(DrawingView ParentView, Point2d Position, DrawingViewStyleEnum ViewStyle, bool CircularFence, Point2d FenceCenter, object FenceRadius, [Optional] object FenceCorner, double Scale, bool ShowLabel, string Label, bool ShowBoundary);
    DrawingView AddAssociativeDraftView(object Model, Point2d Position, double Scale, string Name);
}
public interface DrawingView
{
    DrawingCurvesEnumerator this[Edge ModelObject] { get; }
    string Name { get; }
    bool UpToDate { get; }
    Sheet Parent { get; }
    Point2d Center { get; set; }
    DrawingSketches Sketches { get; }
    ReferencedFileDescriptor ReferencedFile { get; }
    DrawingViewEvents DrawingViewEvents { get; }
}
public interface SectionDrawingView : DrawingView { }
public interface DetailDrawingView : DrawingView { }
public interface ReferencedFileDescriptor { object ReferencedDocument { get; } }
public interface DrawingCurvesEnumerator { DrawingCurve this[int Index] { get; } }
public interface DrawingCurve { }
public interface GeometryIntent { }

/// <summary>
/// HandlingCode is passed by ref, so a value a handler assigns is seen by whoever raises the event.
/// </summary>
public delegate void DrawingViewEventsSink_OnViewUpdateEventHandler(EventTimingEnum BeforeOrAfter, NameValueMap Context, CommandTypesEnum ReasonsForChange, ref HandlingCodeEnum HandlingCode);
public interface DrawingViewEvents { event DrawingViewEventsSink_OnViewUpdateEventHandler OnViewUpdate; }
public interface NameValueMap { }

public interface DrawingDimensions : IEnumerable { GeneralDimensions GeneralDimensions { get; } }
public interface DrawingDimension { }
public interface GeneralDimension { }
public interface LinearGeneralDimension { }
public interface AngularGeneralDimension { }
public interface GeneralDimensions
{
    /// <summary>
    /// IntentTwo is optional but DimensionType after it is required. To omit IntentTwo, pass
    /// DimensionType as a named argument.
    /// </summary>
    GeneralDimension AddLinear(Point2d TextOrigin, GeometryIntent IntentOne, [Optional] object IntentTwo, DimensionTypeEnum DimensionType);
    GeneralDimension AddRadius(Point2d TextOrigin, GeometryIntent Intent);
    GeneralDimension AddDiameter(Point2d TextOrigin, GeometryIntent Intent);
}

public interface DrawingSketches
{
    DrawingSketch this[int Index] { get; }
    DrawingSketch Add();
}
public interface DrawingSketch
{
    SketchLines SketchLines { get; }
    TextBoxes TextBoxes { get; }
    Profiles Profiles { get; }
    SketchFillRegions SketchFillRegions { get; }
    GeometricConstraints GeometricConstraints { get; }
    SketchEntity AddByProjectingEntity(DrawingCurve Entity);
    void Edit();
    void ExitEdit();
}
public interface SketchEntity { }
public interface SketchEntitiesEnumerator : IEnumerable { }
public interface SketchLines
{
    SketchLine AddByTwoPoints(Point2d StartPoint, Point2d EndPoint);
    SketchEntitiesEnumerator AddAsTwoPointRectangle(Point2d PointOne, Point2d PointTwo);
}
public interface SketchLine
{
    AttributeSets AttributeSets { get; }
    SketchPoint StartSketchPoint { get; }
    SketchPoint EndSketchPoint { get; }
}
public interface SketchPoint
{
    Point2d Geometry { get; }
    object Parent { get; }
    void MoveTo(Point2d Position);
}
public interface GeometricConstraints { object AddCoincident(SketchEntity EntityOne, SketchEntity EntityTwo); }
public interface Profiles { Profile AddForSolid(bool Combine, ObjectCollection Curves); }
public interface Profile { }
public interface SketchFillRegions { object Add(Profile Profile, object Color); }
// Returns the sketch text box, which the program that uses it declares itself.
public interface TextBoxes { object AddFitted(Point2d Position, string Text); }

public interface FileSaveAs
{
    /// <summary>
    /// The FileSaveAs class behind this resolves FileName to a full path when the file is added,
    /// against the current directory at that moment. It writes nothing until ExecuteSaveCopyAs.
    /// </summary>
    void AddFileToSave(object Document, string FileName);
    /// <summary>
    /// All copies must be added before this runs, because references are renamed only to files in
    /// this same save. A reference to a copy in the same folder as the referencing copy becomes a
    /// bare file name, otherwise the full path. If one document is added twice, both files are
    /// written, but references name its first copy.
    /// </summary>
    void ExecuteSaveCopyAs();
}

/// <summary>
/// An enum with no members still holds any integer cast to it, and DispatchProxy's Enum.ToObject
/// accepts values that have no named member.
/// </summary>
public enum ObjectTypeEnum { }
/// <summary>
/// Member order sets the numbers: part is 0, assembly 1, drawing 2. Where the receiving member
/// declares its own enum type, DispatchProxy converts by this number, so reordering changes the
/// type the other side receives.
/// </summary>
public enum DocumentTypeEnum { kPartDocumentObject, kAssemblyDocumentObject, kDrawingDocumentObject }
public enum SelectionFilterEnum { kDrawingBalloonFilter }
public enum ValueTypeEnum { kIntegerType, kStringType }
public enum VerticalTextAlignmentEnum { kAlignTextUpper, kAlignTextMiddle }
public enum DrawingSheetSizeEnum { kCDrawingSheetSize }
public enum PageOrientationTypeEnum { kLandscapePageOrientation }
public enum ViewOrientationTypeEnum { kFrontViewOrientation }
public enum DrawingViewStyleEnum { kFromBaseDrawingViewStyle, kHiddenLineDrawingViewStyle, kHiddenLineRemovedDrawingViewStyle }
public enum DimensionTypeEnum { kHorizontalDimensionType, kVerticalDimensionType }
public enum PointIntentEnum { kStartPointIntent }
public enum EventTimingEnum { }
public enum CommandTypesEnum { }
public enum HandlingCodeEnum { }
}
