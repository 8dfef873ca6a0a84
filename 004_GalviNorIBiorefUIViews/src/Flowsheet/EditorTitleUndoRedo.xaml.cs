using System.Windows;
using System.Windows.Controls;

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
    public partial class EditorTitleUndoRedo
    {
        ///<summary>
        /// EditorTitleUndoRedo class constructor
        ///</summary> 
        public EditorTitleUndoRedo()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The default value is the literal text "HeaderText", so an unbound instance shows that
        /// word as its title. The registered name must match the CLR property below for bindings to
        /// resolve.
        /// </summary>
        public static readonly DependencyProperty HeaderTextProperty = DependencyProperty.Register("HeaderText", typeof(string), typeof(EditorTitleUndoRedo), new FrameworkPropertyMetadata("HeaderText"));
        public string                              HeaderText
        {
            get { return (string)GetValue(HeaderTextProperty); }
            set { SetValue(HeaderTextProperty, value); }
        }
    }
}
