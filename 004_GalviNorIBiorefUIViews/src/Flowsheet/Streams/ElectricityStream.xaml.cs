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
    public partial class ElectricityStream
    {
        ///<summary>
        /// ElectricityStream class constructor
        ///</summary> 
        public ElectricityStream()
        {
            // Builds the electricity stream visual from its XAML; elements named there stay null
            // until this call completes.
            InitializeComponent();
        }
    }
}
