// Stand-in for the Nevron enumerations the program names (group box styles, background types, 3D borders).
namespace Nevron.UI
{
    public enum BorderStyle3D
    {
        None,
        Flat,
        Raised,
        Sunken
    }
}

namespace Nevron.UI.WinForm.Controls
{
    public enum GroupBoxStyle
    {
        Default,
        Office2007,
        Windows7
    }

    public enum BackgroundType
    {
        Color,
        ButtonFace
    }
}
