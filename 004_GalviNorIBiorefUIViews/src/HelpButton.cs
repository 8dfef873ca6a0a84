using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for HelpButton.xaml
    /// </summary>
    public partial class HelpButton : Button
    {
        /// <summary>
        /// Dependency property for details that will be shown to the end user about a given object.
        /// </summary>
        public static readonly DependencyProperty DetailsProperty = DependencyProperty.RegisterAttached("Details", typeof(UIElement), typeof(HelpButton));

        /// <summary>
        /// Dependency property for headers of Details.
        /// </summary>
        public static readonly DependencyProperty DetailsHeaderProperty = DependencyProperty.RegisterAttached("DetailsHeader", typeof(string), typeof(HelpButton));

        /// <summary>
        /// Dependency property for content of the button.
        /// </summary>
        public static readonly DependencyProperty ButtonContentProperty = DependencyProperty.RegisterAttached("ButtonContent", typeof(string), typeof(HelpButton));

        /// <summary>
        /// Dependency property for brush of Button Content.
        /// </summary>
        public static readonly DependencyProperty ButtonContentBrushProperty = DependencyProperty.RegisterAttached("ButtonContentBrush", typeof(Brush), typeof(HelpButton), new PropertyMetadata(Brushes.Black));

        /// <summary>
        /// Dependency property for visibilty of the text block.
        /// </summary>
        public static readonly DependencyProperty IsTextBlockVisibleProperty = DependencyProperty.RegisterAttached("IsTextBlockVisible", typeof(bool), typeof(HelpButton), new PropertyMetadata(true));

        /// <summary>
        /// Details to be put in a pop up window (appears on click).
        /// </summary>
        public UIElement Details
        {
            // The element is shown inside the pop-up's ContentPresenter. A UIElement can have only
            // one visual parent, so one instance cannot be shown by two HelpButtons at once.
            get { return (UIElement)GetValue(DetailsProperty); }
            set { SetValue(DetailsProperty, value); }
        }

        /// <summary>
        /// Details header text
        /// </summary>
        public string DetailsHeader
        {
            get { return (string)GetValue(DetailsHeaderProperty); }
            set { SetValue(DetailsHeaderProperty, value); }
        }

        /// <summary>
        /// Button Content
        /// </summary>
        public string ButtonContent
        {
            get { return (string)GetValue(ButtonContentProperty); }
            set { SetValue(ButtonContentProperty, value); }
        }

        /// <summary>
        /// ButtonContent Brush
        /// </summary>
        public Brush ButtonContentBrush
        {
            get { return (Brush)GetValue(ButtonContentBrushProperty); }
            set { SetValue(ButtonContentBrushProperty, value); }
        }

        /// <summary>
        /// Visibility of the text block
        /// </summary>
        public bool IsTextBlockVisible
        {
            // Defaults to true. False collapses the caption, so it takes no space.
            get { return (bool)GetValue(IsTextBlockVisibleProperty); }
            set { SetValue(IsTextBlockVisibleProperty, value); }
        }

        /// <summary>
        /// Default Constructor
        /// </summary>
        public HelpButton()
        {
            // Builds the XAML content. MyPopup stays null until this runs. The bindings find this
            // instance through the root name MyHelpButton.
            InitializeComponent();
        }

        /// <summary>
        /// Opens a pop-up window witht the specified details.
        /// </summary>
        /// <param name="sender">object that raises the event</param>
        /// <param name="e">routed event argument</param>
        private void HandleButtonClick(object sender, RoutedEventArgs e)
        {
            // The inner "?" button's Click bubbles up to this button, so one click on it runs this
            // handler twice. Setting IsOpen to true, rather than toggling it, gives the same
            // result either way. StaysOpen is False, so a click outside closes the pop-up.
            MyPopup.IsOpen = true;
        }
    }
}
