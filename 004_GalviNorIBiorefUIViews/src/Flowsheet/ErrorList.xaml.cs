using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views.Flowsheet
{
    ///<summary>
    /// <para><b>Classe créée automatiquement par Visual Studio lors de la copie du code XAML dans le fichier .xaml de la vue associé.</b></para>
    /// 
    /// <para><b>Liste des classes référencées par la classe (Hiérarchie de classe):</b></para>
    /// <list type="bullet">
    /// <item><see cref="UserControl"/></item>   
    /// </list>
    ///</summary> 
    public partial class ErrorList
    {
        ///<summary>
        /// ErrorList class constructor
        ///</summary> 
        public ErrorList()
        {
            InitializeComponent();
        }

        private void UIElement_OnPreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            // This fix the scroll issue because the listview is a child of a scrollviewer
            if (!(sender is ScrollViewer scrollviewer)) { return; }
            // A positive Delta means the wheel turned away from the user; each notch moves exactly
            // one line, whatever its magnitude.
            if (e.Delta > 0) { scrollviewer.LineUp(); }
            else { scrollviewer.LineDown(); }
            // Handling the preview event stops the inner list from also scrolling on the same
            // notch.
            e.Handled = true;
        }
    }
}
