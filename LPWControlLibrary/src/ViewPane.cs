/*
 * Draws a land pattern in a picture box and turns mouse input into zoom, pan, hover and selection
 * actions. Mouse down records the start point and, based on the cursor and WorkMode, sets one of
 * the Selecting, Zooming or Moving flags. Mouse move tracks the drag, either drawing a rubber-band
 * frame in screen coordinates or shifting the offset. Mouse up applies the zoom or marks the pins
 * under the rectangle. ResetOrigin derives the origin in ThisPicture from WindowSize2, DrawScale
 * and Offset, and the host-supplied DrawObjectTemp then redraws. DrawObjectTemp, LandPattern and
 * _layerColors must be set before mouse input arrives.
 */
using System;
using static LP_Misc.Utility;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using LPCore;
using LPCore.Data.Structures;

using LPWControlLibrary.Properties;

namespace LPWControlLibrary
{
	public partial class ViewPane : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Carries the LandPattern.Pins index of one pin touched by a selection. A single mouse-up
        /// can raise PinsSelected several times, once per pin.
        /// </summary>
        public class SelectedPinEventArgs : EventArgs
        {
            public readonly int SelectedPin;
            
            public SelectedPinEventArgs(int pinIndex)
            {
                SelectedPin = pinIndex;
            }
        }
        public event EventHandler<SelectedPinEventArgs> PinsSelected;

        public LPCore.Data.Structures.sLandPat LandPattern { get; set; }
        public string CalcType;
        // this variable is a delegate that assumes a call
        // to a subroutine that redraws the active shape
        // the routine that has this call will vary depending on the
        // form using the method.  By setting this delegate the call
        // is not hardcoded in this class but can be resolved to the
        // correct draw routine provided by the application using this class
        public Action DrawObjectTemp;
        /// <summary>
        /// SetZoomCursorColor reads index 19, so this list needs at least 20 entries before any
        /// zoom-mode click or release.
        /// </summary>
        public List<Color> _layerColors;
        /// <summary>
        /// Only one of Selecting, Zooming and Moving is set per drag: mouse down clears all three,
        /// then sets the one matching the cursor and WorkMode.
        /// </summary>
        public bool Selecting;
        public bool Zooming;
        public bool ZoomingIn;
        public bool Moving;
        public bool MouseMoved;
        /// <summary>
        /// MouseStart and MousePos are in pane pixels. m_RubberPoint1 and m_RubberPoint2 are in
        /// screen pixels, as ControlPaint.DrawReversibleFrame needs.
        /// </summary>
        public Point MouseStart = new Point();
        public Point MousePos = new Point();
        public Point m_RubberPoint1;
        public Point m_RubberPoint2;
        /// <summary>
        /// Absolute width and height of the zoom rubber band in screen pixels. It keeps its last
        /// value between drags, because mouse down does not clear it.
        /// </summary>
        public Point ZoomSize = new Point();
        public Point WindowSize = new Point();
        /// <summary>
        /// Pane-pixel point that a zoom rectangle's centre is shifted onto, and that ResetOrigin
        /// divides by DrawScale to place the origin. It is only read in this class.
        /// </summary>
        public Point WindowSize2 = new Point();
        public int SelectedPin;

        /// <summary>
        /// A mutable struct held in a field, so assignments such as ThisPicture.Offset.X change the
        /// stored value in place. A property of this type would hand back a copy instead.
        /// </summary>
        public sThisPic ThisPicture;
        public struct sThisPic
        {
            public Point<float> Origin;  // origin is X=0 and Y=0 point
            public Point<float> OriginTop;  // origin is X=0 and Y=0 point
            public Point<float> OriginFrnt;  // origin is X=0 and Y=0 point
            public Point<float> OriginSide;  // origin is X=0 and Y=0 point
            public Point<float> LPExtents; // LandPattern Extents (Width and height of shape)
            public Point<float> Max;    // Max horizontal and vertical coordinates
            /// <summary>
            /// Pixels per model unit: pane pixels are divided by it to get model coordinates.
            /// </summary>
            public float DrawScale;   // predefinded draw scale
            public Point<float> Offset; // offset from origin
            public Point<float> Home;  // lower left most corner until windows is resized
        }

        public enum Mode
        {
            ZOOM,
            PAN,
            SELECT,
            None
        }

        public Mode WorkMode { get; set; }

        public ViewPane()
		{
			//This call is required by the Windows.Forms Designer.
			InitializeComponent();
            // Subscribed in code after InitializeComponent, which wires only the leave, move, down
            // and up events.
            _viewerPane.MouseWheel += _viewerPane_MouseWheel;
			// With a scale of 1, one pane pixel equals one model unit until the first zoom.
			ThisPicture.DrawScale = 1.0F;
		}

        private void OnPinsSelected(SelectedPinEventArgs e)
        {
            EventHandler<SelectedPinEventArgs> handler = PinsSelected;
            if (handler != null)
            {
                handler(this, e);
            }
        }
		/// <summary>
		/// Clears every drag flag first, so an unfinished drag, such as one whose button was
		/// released outside the pane, cannot carry into this one.
		/// </summary>
		private void _viewerPane_MouseDown(Object sender, System.Windows.Forms.MouseEventArgs e)
		{
            // reset values to clean up artifacts
            Selecting = false;
            Zooming = false;
            Moving = false;
            MouseMoved = false;

            // mouse initial coordinates
            MouseStart.X = e.X;
			MouseStart.Y = e.Y;

			// mouse initial coordinates from anywhere on the desktop
			// starting at upper left corner of the desktop 0,0
			m_RubberPoint1 = MousePosition;
			// Both rubber-band corners start at the press point; MouseMove then moves only the
			// second corner.
			m_RubberPoint2 = m_RubberPoint1;

			this._viewerPane.Select();

            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                // An Arrow cursor means selection whatever the WorkMode; any other cursor falls
                // through to the zoom or pan checks.
                if (_viewerPane.Cursor == Cursors.Arrow)
                {
                    // drawing a selection rectangle
                    if (!Selecting)
                    {
                        Selecting = true;
                    }
                }
                else if (WorkMode == Mode.ZOOM)
                {
                    // drawing a zoom rectangle
                    if (!Zooming)
                    {
                        Zooming = true;
                        _viewerPane.Cursor = Cursors.Cross;
                    }
                    else
                    {
                        // change the cursor color if screen color means it is dissapearing
                        SetZoomCursorColor();
                    }
                }
                else if (WorkMode == Mode.PAN)
                {
                    if (!Moving)
                    {
                        Moving = true;
                    }
                }
            }
        }

        /// <summary>
        /// Picks the cursor from the colour at index 19 of _layerColors. When red, green and blue
        /// are all below 127 it uses the ZoomW resource, for example at (30,30,30); otherwise it
        /// uses ZoomB, for example at (200,40,40). Each call builds a new Cursor from the resource
        /// bytes.
        /// </summary>
        public void SetZoomCursorColor()
        {
            Color c = _layerColors[19];
            if (c.R < 127 & _layerColors[19].G < 127 & _layerColors[19].B < 127)
            {
                _viewerPane.Cursor = new Cursor(new MemoryStream(Resources.ZoomW));
            }
            else
            {
                _viewerPane.Cursor = new Cursor(new MemoryStream(Resources.ZoomB));
            }
        }

        /// <summary>
        /// Each move inside the pane handles exactly one activity: the zoom rubber band, panning,
        /// or (with an Arrow cursor) the selection band plus the pin-name label. Any exception
        /// thrown inside, including from DrawObjectTemp or LandPattern access, goes to
        /// ReportExceptionCatched instead of escaping the event.
        /// </summary>
        public void _viewerPane_MouseMove(System.Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // update mouse coordinates only inside the viewer pane
            if (e.X < 0 | e.Y < 0 | e.X > this.Width | e.Y > this.Height)
            {
                return;
            }
            // Because of the check above, MousePos only ever holds points within 0..Width and
            // 0..Height.
            MousePos.X = e.X;
            MousePos.Y = e.Y;

            int iMove = 10;
            try
            {
                if (Zooming)
                {
                    // Clears the zoom flags once the left button is no longer held, so later moves
                    // stop tracking the band.
                    if (MouseButtons != MouseButtons.Left)
                    {
                        Zooming = false;
                        MouseMoved = false;
                    }
                    // clean up when mouse moves beyond VP
                    ControlPaint.DrawReversibleFrame(new Rectangle(m_RubberPoint1.X, m_RubberPoint1.Y, -(m_RubberPoint1.X - m_RubberPoint2.X), -(m_RubberPoint1.Y - m_RubberPoint2.Y)), Color.White, FrameStyle.Dashed);
                    // DrawReversibleFrame inverts the screen, so drawing the old frame a second
                    // time erases it; the corner is updated between the two calls. The width and
                    // height are end minus start and may be negative when dragging left or up.
                    m_RubberPoint2 = MousePosition;
                    // redraw rectangle when it comes back in
                    ControlPaint.DrawReversibleFrame(new Rectangle(m_RubberPoint1.X, m_RubberPoint1.Y, -(m_RubberPoint1.X - m_RubberPoint2.X), -(m_RubberPoint1.Y - m_RubberPoint2.Y)), Color.White, FrameStyle.Dashed);

                    // Example: a press at screen (100,100) and a current point of (310,211) give a
                    // ZoomSize of 210 by 111.
                    ZoomSize.X = Math.Abs(m_RubberPoint1.X - m_RubberPoint2.X);
                    ZoomSize.Y = Math.Abs(m_RubberPoint1.Y - m_RubberPoint2.Y);

                    if (ZoomSize.X > iMove | ZoomSize.Y > iMove)
                    {
                        MouseMoved = true;
                    }

                    Point anchorPoint = new Point();
                    if (MouseStart.X < MousePos.X)
                    {
                        anchorPoint.X = MouseStart.X;
                    }
                    else
                    {
                        anchorPoint.X = MousePos.X;
                    }
                    // The drag's vertical direction picks the zoom direction: ending above the
                    // start zooms in, and ending below it zooms out.
                    if (MouseStart.Y < MousePos.Y)
                    {
                        anchorPoint.Y = MouseStart.Y;
                        ZoomingIn = false; // actually zooming out-- ZoomIN is false
                    }
                    else
                    {
                        anchorPoint.Y = MousePos.Y;
                        ZoomingIn = true; // actually zooming in-- ZoomIn is true
                    }
                }
                else
                {
                    if (Moving)
                    {
                        if (MouseButtons != MouseButtons.Left)
                        {
                            Moving = false;
                            MouseMoved = false;
                        }
                        // Offset is in model units, so the pixel change is divided by DrawScale.
                        // With DrawScale 2 and a 10-pixel move right, MouseStart.X - MousePos.X is
                        // -10 and Offset.X grows by 5.
                        ThisPicture.Offset.Y = ThisPicture.Offset.Y - (MouseStart.Y - MousePos.Y) / ThisPicture.DrawScale;
                        ThisPicture.Offset.X = ThisPicture.Offset.X - (MouseStart.X - MousePos.X) / ThisPicture.DrawScale;
                        // ResetOrigin runs before the redraw so that the new Offset is already
                        // reflected in Origin.
                        ResetOrigin();
                        DrawObjectTemp();
                        this.Refresh();
                        // Moving the start to the current point makes the next move add only its
                        // own increment instead of the whole drag again.
                        MouseStart.Y = MousePos.Y;
                        MouseStart.X = MousePos.X;
                    }
                    else
                    {
                        // The pin-name lookup runs on every Arrow-cursor move, whether or not a
                        // selection band is being dragged.
                        if (_viewerPane.Cursor == Cursors.Arrow) // selection rectangle
                        {
                            if (Selecting)
                            {
                                if (MouseButtons != MouseButtons.Left)
                                {
                                    Selecting = false;
                                }
                                // erase rectangle when mouse position goes outside of VP
                                ControlPaint.DrawReversibleFrame(new Rectangle(m_RubberPoint1.X, m_RubberPoint1.Y, -(m_RubberPoint1.X - m_RubberPoint2.X), -(m_RubberPoint1.Y - m_RubberPoint2.Y)), Color.White, FrameStyle.Dashed);
                                m_RubberPoint2 = MousePosition;
                                ControlPaint.DrawReversibleFrame(new Rectangle(m_RubberPoint1.X, m_RubberPoint1.Y, -(m_RubberPoint1.X - m_RubberPoint2.X), -(m_RubberPoint1.Y - m_RubberPoint2.Y)), Color.White, FrameStyle.Dashed);
                            }

                            // Converts the pane pixel to model coordinates: divide by DrawScale,
                            // subtract the origins, and negate Y because screen Y grows downward.
                            // Example: DrawScale 2, pixel (300,200), Origin (100,80) and OriginTop
                            // (0,0) give the model point (50,-20).
                            double mouseX = MousePos.X / ThisPicture.DrawScale;
                            double mouseY = MousePos.Y / ThisPicture.DrawScale;
                            mouseX = mouseX - ThisPicture.Origin.X - ThisPicture.OriginTop.X;
                            mouseY = -(mouseY - ThisPicture.Origin.Y + ThisPicture.OriginTop.Y);
                            double pinHalfX = 0;
                            double pinHalfY = 0;
                            // Pins are scanned from index 1, so index 0 is never tested. The
                            // half-sizes come from the pattern's shared X1 and Y1 dimensions,
                            // swapped for rotations other than 0 and 180.
                            SelectedPin = 0;
                            for (int i = 1; i < LandPattern.Pins.Length; i++)
                            {
                                if (LandPattern.Pins[i].Rot == 0 | LandPattern.Pins[i].Rot == 180)
                                {
                                    pinHalfX = LandPattern.Dimens.X1 / 2;
                                    pinHalfY = LandPattern.Dimens.Y1 / 2;
                                }
                                else
                                {
                                    pinHalfX = LandPattern.Dimens.Y1 / 2;
                                    pinHalfY = LandPattern.Dimens.X1 / 2;
                                }
                                // The first pin whose box contains the point ends the scan; an
                                // unnamed pin ends it without showing a label. The label is not
                                // hidden here when no pin is hit; only MouseLeave hides it.
                                if (mouseX > LandPattern.Pins[i].Loc.X - pinHalfY)
                                {
                                    if (mouseX < LandPattern.Pins[i].Loc.X + pinHalfY)
                                    {
                                        if (mouseY > LandPattern.Pins[i].Loc.Y - pinHalfX)
                                        {
                                            if (mouseY < LandPattern.Pins[i].Loc.Y + pinHalfX)
                                            {
                                                if (string.IsNullOrEmpty(LandPattern.Pins[i].Name))
                                                {
                                                    break;
                                                }
                                                else
                                                {
                                                    // Places the label so that its lower-right corner
                                                    // sits at the cursor.
                                                    LblCursor.Location = new Point(MousePos.X - LblCursor.Width, MousePos.Y - LblCursor.Height);
                                                    LblCursor.Visible = true;
                                                    LblCursor.Text = LandPattern.Pins[i].Name;
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch(Exception ex)
            {
                ReportExceptionCatched(ex);
            }
        }
        /// <summary>
        /// Without Selecting, a release acts only in ZOOM mode; with Selecting, it acts only in
        /// SELECT mode. An Arrow-cursor band in any other mode therefore ends without changing
        /// pins.
        /// </summary>
        public void _viewerPane_MouseUp(System.Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (Selecting == false)
            {
                if (WorkMode == Mode.ZOOM)
                {
                    // Every zoom-mode release resets the zoom cursor, replacing the Cross set at
                    // mouse down.
                    SetZoomCursorColor();
                    if (ZoomSize.X != 0 & ZoomSize.Y != 0)
                    {
                        if (MouseMoved == true)
                        {
                            // Centre of the drag in pane pixels. Shifting Offset by its distance
                            // from WindowSize2, in model units, brings that centre to WindowSize2
                            // once ResetOrigin runs.
                            Point centerPoint = new Point();
                            centerPoint.X = (MouseStart.X + MousePos.X) / 2;
                            centerPoint.Y = (MouseStart.Y + MousePos.Y) / 2;

                            ThisPicture.Offset.X = ThisPicture.Offset.X + (WindowSize2.X - centerPoint.X) / ThisPicture.DrawScale;
                            ThisPicture.Offset.Y = ThisPicture.Offset.Y + (WindowSize2.Y - centerPoint.Y) / ThisPicture.DrawScale;

                            float multX;
                            float multY;
                            if (ZoomingIn == true)
                            {
                                // Uses integer division. A pane of 840 by 666 with a band of 210
                                // by 111 gives multX 4 and multY 6, and the smaller factor 4 is
                                // used so the whole band fits. A band wider than half the pane
                                // gives a factor of 1 on that axis.
                                multX = System.Convert.ToSingle(Math.Abs(_viewerPane.Width / ZoomSize.X));
                                multY = System.Convert.ToSingle(Math.Abs(_viewerPane.Height / ZoomSize.Y));

                                if (multX < multY)
                                {
                                    ThisPicture.DrawScale = ThisPicture.DrawScale * multX;
                                }
                                else
                                {
                                    ThisPicture.DrawScale = ThisPicture.DrawScale * multY;
                                }
                            }
                            else
                            {
                                // Zooming out divides by the larger factor, again using integer
                                // division. A pane of 840 by 666 with a band of 420 by 111 gives
                                // 840/420 = 2 and 666/555 = 1, so DrawScale is halved.
                                multX = System.Convert.ToSingle(Math.Abs(_viewerPane.Width / (_viewerPane.Width - ZoomSize.X)));
                                multY = System.Convert.ToSingle(Math.Abs(_viewerPane.Height / (_viewerPane.Height - ZoomSize.Y)));

                                if (multX > multY)
                                {
                                    ThisPicture.DrawScale = ThisPicture.DrawScale / multX;
                                }
                                else
                                {
                                    ThisPicture.DrawScale = ThisPicture.DrawScale / multY;
                                }
                            }
                            // Recomputes Origin and Max for the new Offset and DrawScale before
                            // the redraw below.
                            ResetOrigin();
                        }
                    }
                    // Every zoom-mode release clears the zoom flags and redraws, even when no zoom
                    // was applied.
                    Zooming = false;
                    Moving = false;
                    MouseMoved = false;
                    DrawObjectTemp();
                }
            }
            else
            {
                if (WorkMode == Mode.SELECT) // selection rectangle
                {
                    // determine which parts of land pattern are in the selection rectangle
                    double R;
                    double PinHalfX;
                    double PinHalfY;
                    double TempMouse;
                    double L;
                    double B;
                    double T;
                    double Rt;

                    // Converts the two corners to model units. L and Rt, then B and T, are ordered
                    // so that L <= Rt and B <= T after the Y negation, which lets the overlap test
                    // below work for drags in any direction.
                    L = MouseStart.X / ThisPicture.DrawScale;
                    B = MouseStart.Y / ThisPicture.DrawScale;
                    Rt = MousePos.X / ThisPicture.DrawScale;
                    T = MousePos.Y / ThisPicture.DrawScale;
                    TempMouse = 0;

                    // delta carries the same origin shift as the hover lookup, with the Y terms
                    // signed in advance so that -(pixel / DrawScale + delta.Y) gives the model Y.
                    Point<double> delta = new Point<double>((ThisPicture.Origin.X + ThisPicture.OriginTop.X), (-ThisPicture.Origin.Y + ThisPicture.OriginTop.Y));
                    if (L > Rt)
                    { // choose the smallest L and call it R
                        TempMouse = Rt;
                        Rt = L - delta.X;
                        L = TempMouse - delta.X;
                    }
                    else
                    {
                        L = L - delta.X;
                        Rt = Rt - delta.X;
                    }

                    if (-B > -T)
                    { // choose the smallest (most positive) B and call it T
                        TempMouse = T;
                        T = -(B + delta.Y);
                        B = -(TempMouse + delta.Y);
                    }
                    else
                    {
                        B = -(B + delta.Y);
                        T = -(T + delta.Y);
                    }
                    SelectedPin = 0;
                    for (int i = 1; i < LandPattern.Pins.Length; i++)
                    {
                        if (LandPattern.Pins[i].Rot == 0 | LandPattern.Pins[i].Rot == 180)
                        {
                            PinHalfX = LandPattern.Dimens.X1 / 2;
                            PinHalfY = LandPattern.Dimens.Y1 / 2;
                        }
                        else
                        {
                            PinHalfX = LandPattern.Dimens.Y1 / 2;
                            PinHalfY = LandPattern.Dimens.X1 / 2;
                        }
                        // A rectangle-overlap test: a pin counts when its box and the selection
                        // rectangle share any area, so touching part of a pin is enough.
                        if (Rt > LandPattern.Pins[i].Loc.X - PinHalfY)
                        {
                            if (L < LandPattern.Pins[i].Loc.X + PinHalfY)
                            {
                                if (T > LandPattern.Pins[i].Loc.Y - PinHalfX)
                                {
                                    if (B < LandPattern.Pins[i].Loc.Y + PinHalfX)
                                    {
                                        // A press and release at the same pixel toggles the pin. A
                                        // drag only ever selects; pins outside the rectangle are
                                        // left as they were.
                                        if (MousePos.X == MouseStart.X & MousePos.Y == MouseStart.Y)
                                        {
                                            if (LandPattern.Pins[i].IsSelected)
                                            {
                                                LandPattern.Pins[i].IsSelected = false;
                                            }
                                            else
                                            {
                                                LandPattern.Pins[i].IsSelected = true;
                                            }
                                        }
                                        else
                                        {
                                            LandPattern.Pins[i].IsSelected = true;
                                        }
                                        // Raised for every pin hit, with its index, including pins
                                        // just toggled off.
                                        OnPinsSelected(new SelectedPinEventArgs(i));
                                    }
                                }
                            }
                        }
                    }
                    Selecting = false;
                    MouseMoved = false;
                    DrawObjectTemp();
                }
            }
        }

        /// <summary>
        /// Multiplies DrawScale by 1 + 0.001 × Delta. One notch forward (Delta 120) multiplies it
        /// by 1.12, and one notch back multiplies it by 0.88.
        /// </summary>
        public void _viewerPane_MouseWheel(System.Object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                // change draw scale when zoom event occures with mouse wheel
                ThisPicture.DrawScale = System.Convert.ToSingle(ThisPicture.DrawScale + e.Delta * (0.001 * ThisPicture.DrawScale));
                ResetOrigin();
                DrawObjectTemp();
            }
            catch (Exception ex)
            {
                ReportExceptionCatched(ex);
            }
        }
        /// <summary>
        /// Hides the pin-name label and parks MousePos at the pane centre, for example (420,333)
        /// for an 840 by 666 pane.
        /// </summary>
        public void _viewerPane_MouseLeave(Object sender, System.EventArgs e)
        {
            MousePos.X = System.Convert.ToInt32(_viewerPane.Width / 2);
            MousePos.Y = System.Convert.ToInt32(_viewerPane.Height / 2);
            LblCursor.Visible = false;
        }

        /// <summary>
        /// Origin is WindowSize2 in model units plus Offset, and Max is WindowSize in model units.
        /// Example: WindowSize2 (420,333), DrawScale 2 and Offset (10,-5) give an Origin of
        /// (220,161.5).
        /// </summary>
        public void ResetOrigin()
        {
            ThisPicture.Origin.X = (WindowSize2.X / ThisPicture.DrawScale) + ThisPicture.Offset.X;
            ThisPicture.Origin.Y = (WindowSize2.Y / ThisPicture.DrawScale) + ThisPicture.Offset.Y;
            ThisPicture.Max.X = WindowSize.X / ThisPicture.DrawScale;
            ThisPicture.Max.Y = WindowSize.Y / ThisPicture.DrawScale;
        }

        /// <summary>
        /// Replaces the picture box image with a new blank bitmap at the pane's current size and
        /// returns a Graphics that draws onto it. The Graphics is not kept here, so the caller owns
        /// it and disposes of it.
        /// </summary>
        public Graphics GetGRaphicsObject()
        {
            Bitmap tempPicture;
            tempPicture = new Bitmap(_viewerPane.Width, _viewerPane.Height);
            _viewerPane.Image = tempPicture;
            return Graphics.FromImage(tempPicture);
        }

    }

}
