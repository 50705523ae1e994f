// Stand-in for the Visual Basic run-time's Interaction.GetObject, which never finds a running
// Inventor on this machine: with no path it answers the running object of the Inventor stand-in;
// otherwise, and when none runs, the run-time's own GetObject answers (and throws as it does).
// Compiled into each C# program, where this global class wins over the imported one; MsgBox hands on.
using Microsoft.VisualBasic;

static class Interaction
{
    public static object GetObject(string PathName = null, string Class = null)
    {
        return (string.IsNullOrEmpty(PathName) ? InventorStandIn.RunningObjects.Get(Class) : null)
            ?? Microsoft.VisualBasic.Interaction.GetObject(PathName, Class);
    }

    public static MsgBoxResult MsgBox(object Prompt, MsgBoxStyle Buttons = MsgBoxStyle.OkOnly, object Title = null)
    {
        return Microsoft.VisualBasic.Interaction.MsgBox(Prompt, Buttons, Title);
    }
}
