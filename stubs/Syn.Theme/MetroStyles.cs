// Stand-in for the host engine's theme library (Syn.Theme): the colour and theme choices.
namespace Syn.Theme
{
    /// <summary>Accent colour of a themed form.</summary>
    public enum MetroColorStyle
    {
        Blue,
        Green,
        Orange,
        Red,
        Purple,
        Black,
        White
    }

    /// <summary>Light or dark look of a themed form.</summary>
    public enum MetroThemeStyle
    {
        Light,
        Dark
    }
}
