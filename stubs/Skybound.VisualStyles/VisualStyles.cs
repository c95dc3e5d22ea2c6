// Stand-in for Skybound.VisualStyles, the theme library that 012 starts and 030's
// AttributesPanel paints with. No registry serves it and there is no UxTheme off Windows: this
// plain stand-in lets the code run. Visual styles count as on when Windows Forms renders with
// them, and the only theme color asked for (the Edit fill) comes from the system colors.
using System.Drawing;
using System.Windows.Forms;

namespace Skybound.VisualStyles
{
    /// <summary>The application-wide theme context that 012 creates at start.</summary>
    public sealed class VisualStyleContext
    {
        private VisualStyleContext() { }

        public static VisualStyleContext Create() { return new VisualStyleContext(); }
    }

    public static class ThemeInformation
    {
        public static bool VisualStylesEnabled { get { return Application.RenderWithVisualStyles; } }
    }

    /// <summary>Theme class names.</summary>
    public static class ThemeClasses
    {
        public const string Edit = "EDIT";
    }

    public enum ThemeColor
    {
        FillColor
    }

    public static class ThemePaint
    {
        /// <summary>
        /// A theme color of a part in a state. The Edit fill is the window color, or the control
        /// color in the disabled state (4); any other asks get Color.Empty (no theme color).
        /// </summary>
        public static Color GetColor(Control control, string themeClass, int part, int state, ThemeColor color)
        {
            if (themeClass == ThemeClasses.Edit && color == ThemeColor.FillColor)
                return state == 4 ? SystemColors.Control : SystemColors.Window;
            return Color.Empty;
        }
    }
}
