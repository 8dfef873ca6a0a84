/*
 * Tests culture switching. ChangeCulture must raise the start, list-refresh and end events in that
 * order. IsChangingCulture must be true at the start and false afterwards, and the new culture
 * must already be current when lists refresh. Resource strings must then come from the new
 * culture. The second test requires a non-empty GenericResource string for every key in the list
 * below.
 */
using System;
using System.Collections.Generic;
using GalviNor.IBioref.CultureManagement;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class CultureManagementTests
    {
        /// <summary>
        /// Every key that the program's code reads.
        /// </summary>
        private static readonly string[] GenericResourceKeys =
        {
            "Error", "InstanceAlreadyRunning", "TimeBomb_ExpirationTitle", "TimeBomb_ExpirationMessage2",
            "MessageBox_Yes", "MessageBox_No", "MessageBox_Cancel", "MainWindow_CloseConfirmationTitle",
            "MainWindow_CloseConfirmationMessage", "Editor_OnHumidityBasis", "HumidityBasis_WetTest",
            "Excel_SectionHeader", "Excel_DescriptionHeader", "Excel_UnitHeader",
            "GasFeedstock_ChangeConfirmationTitle", "GasFeedstock_ChangeConfirmationMessage",
        };

        [Fact]
        public void ChangeCulture_DeliversTheThreeEventsInOrder_ThenReadsTheNewCulture()
        {
            // Every listener records a label together with the state it sees at that moment, so
            // the list captures both the order of the events and the state at each one.
            var received = new List<string>();
            Action<object> start = e => received.Add("Start " + CultureEventAggregator.IsChangingCulture);
            Action<object> refresh = e => received.Add("ListRefresh " + ResourceManagerService.CurrentCulture.Value);
            Action<object> end = e => received.Add("End");
            CultureEventAggregator.AddListener<CultureChangedStartEvent>(start);
            CultureEventAggregator.AddListener<CultureChangedListRefreshEvent>(refresh);
            CultureEventAggregator.AddListener<CultureChangedEndEvent>(end);

            try
            {
                ResourceManagerService.ChangeCulture("fr-CA");

                Assert.Equal(new[] { "Start True", "ListRefresh fr-CA", "End" }, received);
                Assert.False(CultureEventAggregator.IsChangingCulture);
                Assert.Equal("Oui", ResourceManagerService.GetResourceString("GenericResource", "MessageBox_Yes"));
                Assert.Equal("Pourcentage", ResourceManagerService.GetResourceString("Property", "CostItemInputSelection_Percentage"));
            }
            finally
            {
                // Listeners are removed and the culture set back in finally, because the
                // aggregator and the current culture are statics shared with the other tests.
                CultureEventAggregator.RemoveListener<CultureChangedStartEvent>(start);
                CultureEventAggregator.RemoveListener<CultureChangedListRefreshEvent>(refresh);
                CultureEventAggregator.RemoveListener<CultureChangedEndEvent>(end);
                ResourceManagerService.ChangeCulture("en-US");
            }

            // The count is still three after cleanup. This shows the switch back to en-US reached
            // none of the removed listeners, and English strings are served again.
            Assert.Equal(3, received.Count);
            Assert.Equal("Yes", ResourceManagerService.GetResourceString("GenericResource", "MessageBox_Yes"));
        }

        [Fact]
        public void GenericResource_HoldsEveryKeyTheProgramReads()
        {
            // The key is passed as the failure message, so a failure names the missing key.
            Assert.All(GenericResourceKeys, key => Assert.False(string.IsNullOrEmpty(ResourceManagerService.GetResourceString("GenericResource", key)), key));
        }
    }
}
