/*
 * Displays the shared log as a page whose label, inside a vertical scroll view, holds the whole
 * log text.
 */
using Xamarin.Forms;
using Logging;

namespace Logging
{
    /// <summary>
    /// Display Log
    /// </summary>
    public class LogViewer : ContentPage
    {
        public LogViewer()
        {
            Label mylabel = new Label
            {
                VerticalOptions = LayoutOptions.FillAndExpand,
                HorizontalOptions = LayoutOptions.FillAndExpand,
            };
            // Read once here, so later entries need a new page.
            mylabel.Text = cLog.EntireLog();

            ScrollView MyScroll = new ScrollView
            {
                VerticalOptions = LayoutOptions.FillAndExpand,
                Content = mylabel
            };
            			
            Content = MyScroll;
        }
    }
}
