using Microsoft.VisualBasic.ApplicationServices;

namespace CustomNotes.My
{
    // The application and settings objects that MySettings.Designer.cs reaches through My.
    internal static class MyProject
    {
        internal static readonly WindowsFormsApplicationBase Application = new WindowsFormsApplicationBase();
    }

    internal static class MySettingsProperty
    {
        internal static MySettings Settings
        {
            get { return MySettings.Default; }
        }
    }
}
