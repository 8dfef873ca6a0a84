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
    public partial class HostSiteBiorefinerySystem : UserControl
    {
        /// <summary>
        /// Loads the markup for this view; anything declared in the XAML is only reachable once
        /// this call returns.
        /// </summary>
        public HostSiteBiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
