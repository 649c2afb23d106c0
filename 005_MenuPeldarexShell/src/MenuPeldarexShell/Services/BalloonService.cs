/*
 * Shows short toast messages at the top right of the main window. The four public methods only
 * choose a colour, an icon text and a default duration, and all funnel into Mostrar. Mostrar
 * marshals to the UI dispatcher, builds a Border in code, adds it to an overlay panel, and
 * animates it in. A DispatcherTimer then fades it out and removes it. There is no queue, so toasts
 * shown at the same time share the same position and are drawn over one another.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;

namespace MenuPeldarexShell.Services
{
    public sealed class BalloonService : IBalloonService
    {
        private const string OverlayName = "BalloonOverlay";

        public void Info(string m, int duracionMs = 3500) => Mostrar(m, Color.FromRgb(66, 133, 244), "i", duracionMs);
        public void Exito(string m, int duracionMs = 3500) => Mostrar(m, Color.FromRgb(39, 174, 96), "OK", duracionMs);
        public void Alerta(string m, int duracionMs = 4500) => Mostrar(m, Color.FromRgb(242, 153, 74), "!", duracionMs);
        public void Error(string m, int duracionMs = 5500) => Mostrar(m, Color.FromRgb(235, 87, 87), "X", duracionMs);

        /// <summary>Posición = parte superior-derecha.</summary>
        private static void Mostrar(string mensaje, Color color, string icono, int duracionMs)
        {
            // Siempre despachar a la UI, independientemente del thread del caller.
            Application.Current?.Dispatcher.InvokeAsync(() =>
            {
                // Read inside the dispatcher callback; with no running Application the whole call
                // does nothing because of the ?. above.
                var owner = Application.Current.MainWindow;
                if (owner is null) return;

                // Montar el balloon en el overlay en tiempo de ejecucion (no en XAML).
                // Se busca un elemento Name="BalloonOverlay"; si no, se usa el Content raiz si es un Panel.
                Panel overlay = null;
                // The named element must be a Panel; failing that, a root Content that is a Panel,
                // such as a Grid, is used; otherwise the message is dropped.
                if (owner.FindName(OverlayName) is Panel sized) overlay = sized;
                else if (owner.Content is Panel raiz) overlay = raiz;
                if (overlay is null) return; // sin overlay → descartar

                // Starts invisible and shifted 40 px to the right, the values the entry animations
                // begin from.
                var border = new Border
                {
                    Background = new SolidColorBrush(color),
                    CornerRadius = new CornerRadius(6),
                    Padding = new Thickness(14, 10, 14, 10),
                    MaxWidth = 460,
                    MinWidth = 220,
                    HorizontalAlignment = HorizontalAlignment.Right,
                    VerticalAlignment = VerticalAlignment.Top,
                    Margin = new Thickness(0, 20, 24, 0),
                    Effect = new System.Windows.Media.Effects.DropShadowEffect
                    {
                        BlurRadius = 12, ShadowDepth = 2, Opacity = 0.35, Color = Colors.Black
                    },
                    Opacity = 0,
                    RenderTransform = new TranslateTransform(40, 0)
                };

                var stack = new StackPanel { Orientation = Orientation.Horizontal };
                stack.Children.Add(new TextBlock
                {
                    Text = icono,
                    FontWeight = System.Windows.FontWeights.Bold,
                    FontSize = 13,
                    Foreground = Brushes.White,
                    Margin = new Thickness(0, 0, 10, 0),
                    VerticalAlignment = VerticalAlignment.Center
                });
                stack.Children.Add(new TextBlock
                {
                    Text = mensaje,
                    Foreground = Brushes.White,
                    TextWrapping = TextWrapping.Wrap,
                    FontSize = 12,
                    VerticalAlignment = VerticalAlignment.Center
                });
                border.Child = stack;
                // Turning off hit testing lets clicks pass through the toast to the controls
                // beneath it.
                border.IsHitTestVisible = false;
                // A z-index of 1000 keeps it above siblings in the overlay that have a lower
                // z-index.
                Panel.SetZIndex(border, 1000);

                // Its alignment and margin place it 20 px from the top and 24 px from the right
                // edge of the panel.
                overlay.Children.Add(border);

                // Fade + slide in
                var fadeIn = new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(180));
                // The slide lasts 220 ms and the fade 180 ms, so the movement finishes just after
                // the toast is fully opaque.
                var slideIn = new DoubleAnimation(40, 0, TimeSpan.FromMilliseconds(220));
                border.BeginAnimation(UIElement.OpacityProperty, fadeIn);
                ((TranslateTransform)border.RenderTransform).BeginAnimation(TranslateTransform.XProperty, slideIn);

                // Auto-remove after duracion
                var timer = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(duracionMs) };
                // Stopping on the first tick makes the timer one-shot.
                timer.Tick += (_, _) =>
                {
                    timer.Stop();
                    var fadeOut = new DoubleAnimation(1, 0, TimeSpan.FromMilliseconds(200));
                    // Removal waits for the 200 ms fade, so a toast lives about duracionMs + 200
                    // ms.
                    fadeOut.Completed += (_, _) => overlay.Children.Remove(border);
                    border.BeginAnimation(UIElement.OpacityProperty, fadeOut);
                };
                // DispatcherTimer ticks on the UI thread, so changing the overlay in the handler
                // needs no extra dispatch.
                timer.Start();
            });
        }
    }
}
