using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet
{
    ///<summary>
    /// <para><b>Classe créée automatiquement par Visual Studio lors de la copie du code XAML dans le fichier .xaml de la vue associé.</b></para>
    /// 
    /// <para><b>Liste des classes référencées par la classe (Hiérarchie de classe):</b></para>
    /// <list type="bullet">
    /// <item><see cref="Menu"/></item>   
    /// </list>
    ///</summary> 
    public partial class ToolBox
    {
        ///<summary>
        /// ToolBox class constructor
        ///</summary> 
        public ToolBox()
        {
            // Builds the toolbox items from the markup; nothing declared there exists before this
            // call.
            InitializeComponent();
        }
    }
}
