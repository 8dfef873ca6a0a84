using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSustainability.ComponentDescriptions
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
        /// Shares its class name with the ComponentValues view; only the namespace tells them
        /// apart, so references must be qualified when both are imported.
        /// </summary>
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
