/*
 * Menu item for a toolbox that holds a label, an icon brush and a node type, and passes each
 * change of the node type on to the view model in its DataContext. Label and NodeIcon are only
 * stored; NodeType alone has a change callback. That callback reads DataContext only when NodeType
 * changes.
 */
using GalviNor.IBioref.ClientModel.DomainObjects.Enums;
using GalviNor.IBioref.Presentation.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GalviNor.IBioref.UI
{
    public class ToolboxMenuItem : MenuItem
    {
        public static readonly DependencyProperty LabelProperty =
           DependencyProperty.Register("Label", typeof(string), typeof(ToolboxMenuItem), new FrameworkPropertyMetadata(string.Empty));

        public static readonly DependencyProperty NodeIconProperty =
            DependencyProperty.Register("NodeIcon", typeof(Brush), typeof(ToolboxMenuItem), new FrameworkPropertyMetadata(null));

        /// <summary>
        /// The default is null. OnSelectedNodeTypeChanged runs on every change of the value,
        /// including when it is cleared back to null.
        /// </summary>
        public static readonly DependencyProperty NodeTypeProperty =
            DependencyProperty.Register("NodeType", typeof(Type), typeof(ToolboxMenuItem), new FrameworkPropertyMetadata(null, OnSelectedNodeTypeChanged));

        public string Label
        {
            get { return (string)GetValue(LabelProperty); }
            set { SetValue(LabelProperty, value); }
        }

        public Brush NodeIcon
        {
            get { return (Brush)GetValue(NodeIconProperty); }
            set { SetValue(NodeIconProperty, value); }
        }

        public Type NodeType
        {
            get { return (Type)GetValue(NodeTypeProperty); }
            set { SetValue(NodeTypeProperty, value); }
        }

        /// <summary>
        /// The two view model checks are independent, so a DataContext that implements both
        /// interfaces gets both updates. Any other DataContext, or a null one, is left as it is.
        /// </summary>
        private static void OnSelectedNodeTypeChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ToolboxMenuItem invoker = d as ToolboxMenuItem;

            var toolboxMenuItem = (d as ToolboxMenuItem);
            if (toolboxMenuItem?.DataContext is IToolboxMenuViewModel toolboxMenu)
            {
                // A cleared value, or one that is not a Type, sets ObjectType to null.
                toolboxMenu.ObjectType = e.NewValue as Type;
            }

            if (invoker?.DataContext is IBiopathwayMenuViewModel biopathwayMenu)
            {
                // The domain object type is looked up from the new value's string form; a cleared
                // value gives None.
                biopathwayMenu.BiopathwayViewModel.ObjectType = e.NewValue == null
                    ? DomainObjectType.None
                    : DomainObjectTypeExtension.GetCorrespondingDomainObjectType(e.NewValue.ToString());
            }
        }
    }
}
