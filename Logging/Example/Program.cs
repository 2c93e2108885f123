// Logs three entries through cLog, creates the LogViewer page as a host app would, and prints
// the text of the page's label (the label inside its scroll view).
using System;
using Logging;
using Xamarin.Forms;

cLog.AddAction("Project opened");
cLog.AddError("Scene file missing", "LoadRTFV5");
cLog.AddAction("Project saved");

LogViewer page = new LogViewer();
Label label = (Label)((ScrollView)page.Content).Content;
Console.Write(label.Text);
