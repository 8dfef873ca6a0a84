// Stand-in for SciChart (WPF charts; no registry serves it), with only the types and members
// that part 004 uses. The chart surface draws nothing.
using System;
using System.Windows.Controls;
using System.Windows.Threading;
using SciChart.Charting.Visuals;
using SciChart.Core.Framework;

namespace SciChart.Charting.Visuals
{
    /// <summary>
    /// Chart surface: an empty control.
    /// </summary>
    public class SciChartSurface : Control
    {
        /// <summary>
        /// The stand-in checks no key: the key is not kept.
        /// </summary>
        public static void SetRuntimeLicenseKey(string key)
        {
        }
    }

    public interface ISciChartController
    {
        void ZoomExtents();
    }
}

namespace SciChart.Core.Framework
{
    public enum DispatchPriority
    {
        Render
    }
}

namespace SciChart.Charting.ViewportManagers
{
    /// <summary>
    /// Viewport of a chart: runs work on the thread that created it, and fits the view to the
    /// data.
    /// </summary>
    public class ViewportManager : ISciChartController
    {
        private readonly Dispatcher _Dispatcher = Dispatcher.CurrentDispatcher;

        public void BeginInvoke(Action action, DispatchPriority priority)
        {
            _Dispatcher.BeginInvoke(action, priority == DispatchPriority.Render ? DispatcherPriority.Render : DispatcherPriority.Normal);
        }

        /// <summary>
        /// Nothing is drawn, so there is no extent to fit.
        /// </summary>
        public void ZoomExtents()
        {
        }
    }
}
