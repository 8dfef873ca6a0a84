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
    public partial class WaterStream
    {
        ///<summary>
        /// WaterStream class constructor
        ///</summary> 
        public WaterStream()
        {
            // Creates the water stream visual defined in the markup; this call must run before any
            // named element is used.
            InitializeComponent();
        }
    }
}
