// Stands in for Tulpep.NotificationWindow.PopupNotifier (not served by NuGet): a small borderless window
// with a title and a text, shown at the bottom right of the screen for a few seconds.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Tulpep.NotificationWindow
{
    public class PopupNotifier
    {
        public string TitleText { get; set; } = "";
        public string ContentText { get; set; } = "";
        public int Delay { get; set; } = 3000;

        public void Popup()
        {
            var form = new Form
            {
                FormBorderStyle = FormBorderStyle.FixedToolWindow,
                ShowInTaskbar = false,
                TopMost = true,
                StartPosition = FormStartPosition.Manual,
                Size = new Size(300, 110),
                BackColor = Color.White,
                Text = TitleText,
                Name = "PopupNotifier",
            };
            form.Controls.Add(new Label { Text = ContentText, Dock = DockStyle.Fill, Padding = new Padding(8), Font = new Font("Arial", 10) });
            form.Controls.Add(new Label { Text = TitleText, Dock = DockStyle.Top, Height = 24, Padding = new Padding(8, 4, 0, 0), Font = new Font("Arial", 10, FontStyle.Bold) });
            var area = Screen.PrimaryScreen.WorkingArea;
            form.Location = new Point(area.Right - form.Width - 10, area.Bottom - form.Height - 10);
            var timer = new Timer { Interval = Delay };
            timer.Tick += (s, e) => { timer.Stop(); timer.Dispose(); form.Close(); };
            form.Show();
            timer.Start();
        }
    }
}
