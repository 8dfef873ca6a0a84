using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Streams
{
    ///<summary>
    /// <para><b>Classe créée automatiquement par Visual Studio lors de la copie du code XAML dans le fichier .xaml de la vue associé.</b></para>
    /// 
    /// <para><b>Liste des classes référencées par la classe (Hiérarchie de classe):</b></para>
    /// <list type="bullet">
    /// <item><see cref="Border"/></item>   
    /// </list>
    ///</summary> 
    public partial class FeedstockStream
    {
        ///<summary>
        /// FeedstockStream class constructor
        ///</summary> 
        public FeedstockStream()
        {
            // Builds the feedstock stream visual from its XAML; its named parts are only reachable
            // after this call.
            InitializeComponent();
        }
    }
}
