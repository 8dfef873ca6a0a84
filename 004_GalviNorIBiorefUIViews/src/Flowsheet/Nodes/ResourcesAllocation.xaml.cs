/*
 * Code-behind for a WPF user control that exposes one bindable boolean, AreFuelsVisible, and turns
 * it on when the control is built.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{

    ///<summary>
    /// Interaction logic for ResourcesAllocation.xaml
    ///</summary>
    public partial class ResourcesAllocation : UserControl
    {

        /// <summary>
        /// Registered without metadata, so the default value is false until the constructor sets
        /// it.
        /// </summary>
        public static readonly DependencyProperty AreFuelsVisibleProperty =
            DependencyProperty.Register(nameof(AreFuelsVisible), typeof(bool), typeof(ResourcesAllocation));

        public bool AreFuelsVisible
        {
            get { return (bool)GetValue(AreFuelsVisibleProperty); }
            set { SetValue(AreFuelsVisibleProperty, value); }
        }

        public ResourcesAllocation()
        {
            InitializeComponent();
            // Runs after InitializeComponent, so it replaces any value set in the control's own
            // markup; a value set where the control is used is applied afterwards and takes
            // precedence.
            AreFuelsVisible = true;
        }
    }
}
