using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSustainability.ComponentValues
{
    ///<summary>
    /// <para><b>Classe créée automatiquement par Visual Studio lors de la copie du code XAML dans le fichier .xaml de la vue associé.</b></para>
    /// 
    /// <para><b>Liste des classes référencées par la classe (Hiérarchie de classe):</b></para>
    /// <list type="bullet">
    /// <item><see cref="UserControl"/></item>   
    /// </list>
    ///</summary> 
    public partial class BiorefinerySystem : UserControl
    {
        /// <summary>
        /// Builds the controls declared in the XAML; elements named in the markup are null until
        /// this call has run.
        /// </summary>
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
