/*
 * Draws a dashed rectangle from the drag start point to the current mouse position over a
 * DesignerCanvas. On each move with the left button held, it selects exactly the canvas items
 * whose bounds meet that rectangle. The adorner captures the mouse while dragging, so moves
 * outside it still arrive. On button release it removes itself from the canvas's adorner layer.
 */
using System.Linq;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.DesignerClasses;

namespace PRIRADEX.aws.SkinDesigner.Adorners
{
    /// <summary>
    /// Draws the selection rectangle while the mouse is dragged over the designer canvas and selects
    /// the items it touches; it removes itself when the button is released.
    /// </summary>
    public class RubberbandAdorner : Adorner
    {
        private readonly DesignerCanvas _designerCanvas;
        /// <summary>
        /// Given in the canvas's coordinates; without a start point nothing is drawn or selected.
        /// </summary>
        private readonly Point? _startPoint;
        private Point? _endPoint;
        private readonly Pen _rubberbandPen = new Pen(Brushes.LightSlateGray, 1) { DashStyle = new DashStyle(new double[] { 2 }, 1) };

        public RubberbandAdorner(DesignerCanvas designerCanvas, Point? dragStartPoint) : base(designerCanvas)
        {
            _designerCanvas = designerCanvas;
            _startPoint = dragStartPoint;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                if (!IsMouseCaptured)
                {
                    CaptureMouse();
                }

                // An adorner shares its adorned element's coordinate space, so this point is in
                // canvas coordinates like the start point.
                _endPoint = e.GetPosition(this);
                UpdateSelection();
                InvalidateVisual();
            }
            else if (IsMouseCaptured)
            {
                ReleaseMouseCapture();
            }

            e.Handled = true;
        }

        protected override void OnMouseUp(MouseButtonEventArgs e)
        {
            if (IsMouseCaptured)
            {
                ReleaseMouseCapture();
            }

            AdornerLayer.GetAdornerLayer(_designerCanvas)?.Remove(this);
            e.Handled = true;
        }

        protected override void OnRender(DrawingContext drawingContext)
        {
            base.OnRender(drawingContext);

            // A transparent background lets the adorner receive the mouse events over its whole area.
            drawingContext.DrawRectangle(Brushes.Transparent, null, new Rect(RenderSize));

            if (_startPoint.HasValue && _endPoint.HasValue)
            {
                // A Rect built from two points works for any drag direction: start (50,40) and end
                // (10,10) give X 10, Y 10, width 40, height 30.
                drawingContext.DrawRectangle(Brushes.Transparent, _rubberbandPen, new Rect(_startPoint.Value, _endPoint.Value));
            }
        }

        private void UpdateSelection()
        {
            if (!_startPoint.HasValue || !_endPoint.HasValue)
            {
                return;
            }

            var rubberBand = new Rect(_startPoint.Value, _endPoint.Value);
            foreach (var item in _designerCanvas.Children.OfType<DesignerItem>())
            {
                var itemBounds = item.TransformToAncestor(_designerCanvas).TransformBounds(new Rect(item.RenderSize));
                // Items outside the band are deselected, so the selection is replaced rather than
                // extended; the bounds are the axis-aligned box of the item after its transform to
                // the canvas.
                item.IsSelected = rubberBand.IntersectsWith(itemBounds);
            }
        }
    }
}
