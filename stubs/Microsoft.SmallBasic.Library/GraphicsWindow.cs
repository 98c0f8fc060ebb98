// Stand-in for Microsoft.SmallBasic.Library's GraphicsWindow, Shapes and Controls (the library is
// not served on NuGet): only what _SmallBasicProgram calls, built on Windows Forms.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace Microsoft.SmallBasic.Library
{
    /// <summary>
    /// The graphics window: a form on its own UI thread. Each call from the program runs there and
    /// waits for it. Closing the window ends the program.
    /// </summary>
    internal sealed class Window : Form
    {
        internal static Window Current;

        private static Thread program;

        private static int count;

        internal readonly List<Drawing> Drawings = new List<Drawing>();

        internal readonly Dictionary<string, Drawing> Shapes = new Dictionary<string, Drawing>();

        internal readonly Dictionary<string, Control> Items = new Dictionary<string, Control>();

        internal string BrushColor = "SlateBlue";

        internal float FontSize = 12;

        internal static void Start()
        {
            program = Thread.CurrentThread;
            var ready = new ManualResetEvent(false);
            var ui = new Thread(() =>
            {
                Current = new Window();
                Current.CreateHandle();
                ready.Set();
                Application.Run();
            });
            ui.IsBackground = true;
            ui.SetApartmentState(ApartmentState.STA);
            ui.Start();
            ready.WaitOne();
        }

        /// <summary>
        /// Runs action on the UI thread, showing the window at its first use.
        /// </summary>
        internal static void Run(Action<Window> action)
        {
            Current.Invoke((MethodInvoker)delegate
            {
                if (!Current.Visible)
                {
                    Current.Show();
                }
                action(Current);
            });
        }

        /// <summary>
        /// Runs action like Run and then repaints the window.
        /// </summary>
        internal static void Draw(Action<Window> action)
        {
            Run(w =>
            {
                action(w);
                w.Invalidate();
            });
        }

        internal static string NewName(string kind)
        {
            return kind + Interlocked.Increment(ref count);
        }

        private Window()
        {
            DoubleBuffered = true;
            BackColor = Color.White;
            StartPosition = FormStartPosition.CenterScreen;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var drawing in Drawings)
            {
                drawing.Paint(e.Graphics, Font.FontFamily);
            }
            foreach (var shape in Shapes.Values)
            {
                shape.Paint(e.Graphics, Font.FontFamily);
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            // The process ends when the program runs on a foreground thread, as started from Main;
            // run in the background of a host, only the program's thread ends.
            if (!program.IsBackground)
            {
                Environment.Exit(0);
            }
            program.Abort();
            Application.ExitThread();
        }
    }

    /// <summary>
    /// A text drawn on the window or added as a shape. Zoom scales it about its centre; opacity
    /// runs from 0 (transparent) to 100 (opaque).
    /// </summary>
    internal sealed class Drawing
    {
        internal string Text;

        internal float X, Y, ZoomX = 1, ZoomY = 1, FontSize;

        internal int Opacity = 100;

        internal Color Color;

        internal Drawing(Window window, string text, float x, float y)
        {
            Text = text;
            X = x;
            Y = y;
            FontSize = window.FontSize;
            Color = Color.FromName(window.BrushColor);
        }

        internal void Paint(Graphics graphics, FontFamily family)
        {
            using (var font = new Font(family, FontSize, GraphicsUnit.Pixel))
            using (var brush = new SolidBrush(Color.FromArgb(Math.Max(0, Math.Min(100, Opacity)) * 255 / 100, Color)))
            {
                var size = graphics.MeasureString(Text, font);
                var state = graphics.Save();
                graphics.TranslateTransform(X + size.Width / 2, Y + size.Height / 2);
                graphics.ScaleTransform(ZoomX, ZoomY);
                graphics.DrawString(Text, font, brush, -size.Width / 2, -size.Height / 2);
                graphics.Restore(state);
            }
        }
    }

    public static class GraphicsWindow
    {
        public static Primitive CanResize
        {
            set
            {
                Window.Run(w =>
                {
                    w.FormBorderStyle = Primitive.ConvertToBoolean(value) ? FormBorderStyle.Sizable : FormBorderStyle.FixedSingle;
                    w.MaximizeBox = Primitive.ConvertToBoolean(value);
                });
            }
        }

        public static Primitive Title
        {
            set { Window.Run(w => w.Text = value.ToString()); }
        }

        public static Primitive Width
        {
            set { Window.Run(w => w.ClientSize = new Size((int)value.Number, w.ClientSize.Height)); }
        }

        public static Primitive Height
        {
            set { Window.Run(w => w.ClientSize = new Size(w.ClientSize.Width, (int)value.Number)); }
        }

        /// <summary>
        /// Colour of the text drawn after it is set.
        /// </summary>
        public static Primitive BrushColor
        {
            set { Window.Run(w => w.BrushColor = value.ToString()); }
        }

        /// <summary>
        /// Size in pixels of the text drawn after it is set.
        /// </summary>
        public static Primitive FontSize
        {
            set { Window.Run(w => w.FontSize = (float)value.Number); }
        }

        /// <summary>
        /// Removes what was drawn and the shapes; the controls stay.
        /// </summary>
        public static void Clear()
        {
            Window.Draw(w =>
            {
                w.Drawings.Clear();
                w.Shapes.Clear();
            });
        }

        public static void DrawText(Primitive x, Primitive y, Primitive text)
        {
            Window.Draw(w => w.Drawings.Add(new Drawing(w, text.ToString(), (float)x.Number, (float)y.Number)));
        }
    }

    public static class Shapes
    {
        /// <summary>
        /// Adds a text at the top left corner and returns its name.
        /// </summary>
        public static Primitive AddText(Primitive text)
        {
            var name = Window.NewName("Text");
            Window.Draw(w => w.Shapes.Add(name, new Drawing(w, text.ToString(), 0, 0)));
            return name;
        }

        public static void Move(Primitive shapeName, Primitive x, Primitive y)
        {
            Window.Draw(w =>
            {
                w.Shapes[shapeName.ToString()].X = (float)x.Number;
                w.Shapes[shapeName.ToString()].Y = (float)y.Number;
            });
        }

        public static void Zoom(Primitive shapeName, Primitive scaleX, Primitive scaleY)
        {
            Window.Draw(w =>
            {
                w.Shapes[shapeName.ToString()].ZoomX = (float)scaleX.Number;
                w.Shapes[shapeName.ToString()].ZoomY = (float)scaleY.Number;
            });
        }

        public static void SetOpacity(Primitive shapeName, Primitive level)
        {
            Window.Draw(w => w.Shapes[shapeName.ToString()].Opacity = (int)level.Number);
        }
    }

    public static class Controls
    {
        /// <summary>
        /// Raised on the UI thread when a button is clicked, after LastClickedButton names it.
        /// </summary>
        public static event SmallBasicCallback ButtonClicked;

        public static Primitive LastClickedButton { get; private set; }

        public static Primitive AddTextBox(Primitive left, Primitive top)
        {
            return Add("TextBox", name => new TextBox(), left, top);
        }

        public static Primitive AddButton(Primitive caption, Primitive left, Primitive top)
        {
            return Add("Button", name =>
            {
                var button = new Button { Text = caption.ToString() };
                button.Click += delegate
                {
                    LastClickedButton = name;
                    var clicked = ButtonClicked;
                    if (clicked != null)
                    {
                        clicked();
                    }
                };
                return button;
            }, left, top);
        }

        /// <summary>
        /// Makes the control on the UI thread, puts it on the window and returns its name.
        /// </summary>
        private static string Add(string kind, Func<string, Control> make, Primitive left, Primitive top)
        {
            var name = Window.NewName(kind);
            Window.Run(w =>
            {
                var control = make(name);
                control.Location = new Point((int)left.Number, (int)top.Number);
                w.Items.Add(name, control);
                w.Controls.Add(control);
            });
            return name;
        }

        public static void SetSize(Primitive control, Primitive width, Primitive height)
        {
            Window.Run(w => w.Items[control.ToString()].Size = new Size((int)width.Number, (int)height.Number));
        }

        public static void SetTextBoxText(Primitive textBoxName, Primitive text)
        {
            Window.Run(w => w.Items[textBoxName.ToString()].Text = text.ToString());
        }
    }
}
