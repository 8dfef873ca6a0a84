// Stand-in for MahApps.Metro.IconPacks (icon controls; no registry serves it), with only the
// types and members that part 004 uses. The icon control draws nothing.
using System.Windows;
using System.Windows.Controls;

namespace MahApps.Metro.IconPacks
{
    public enum PackIconModernKind
    {
        Warning,
        Information,
        Question,
        WindowsError
    }

    /// <summary>
    /// Icon of the kind set in Kind.
    /// </summary>
    public class PackIconModern : Control
    {
        public static readonly DependencyProperty KindProperty =
            DependencyProperty.Register(nameof(Kind), typeof(PackIconModernKind), typeof(PackIconModern));

        public PackIconModernKind Kind
        {
            get => (PackIconModernKind)GetValue(KindProperty);
            set => SetValue(KindProperty, value);
        }
    }
}
