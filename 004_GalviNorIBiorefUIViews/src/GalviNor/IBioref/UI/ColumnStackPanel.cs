/*
 * Declares a StackPanel subtype that adds no behavior of its own.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI
{
    public class ColumnStackPanel : StackPanel
    {
        public ColumnStackPanel()
        {
        }
    }
}
