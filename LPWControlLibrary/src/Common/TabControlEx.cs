/*
 * Draws its own tab captions and can hide the tab strip. Setting HideTabs turns Multiline on.
 * While HideTabs holds, the new Multiline property reads and writes only true, and
 * DisplayRectangle spans the whole control, so pages cover the strip area. OnDrawItem fills the
 * selected tab white and centers each caption, rotating it 90 degrees when tabs sit on the left or
 * right.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace LPWControlLibrary.Common
{
    [ToolboxBitmap(typeof(TabControl))]
    public class TabControlEx : TabControl
    {
        private bool m_HideTabs = false;

        public TabControlEx()
        {
            // OwnerDrawFixed makes each tab draw through the OnDrawItem override below.
            this.DrawMode = TabDrawMode.OwnerDrawFixed;
        }

        [System.ComponentModel.DefaultValue(false)]
        [System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)]

        public bool HideTabs
        {
            get
            {
                return m_HideTabs;
            }
            set
            {
                if (m_HideTabs == value)
                {
                    return;
                }

                m_HideTabs = value;

                // Only turning HideTabs on touches Multiline; turning it off leaves Multiline true
                // until it is set again.
                if (value)
                {
                    this.Multiline = true;
                }

                this.UpdateStyles();
            }
        }

        [System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)]
        public new bool Multiline
        {
            get
            {
                if (this.HideTabs)
                {
                    return true;
                }


                return base.Multiline;
            }
            set
            {
                // While HideTabs holds, any assigned value is replaced by true.
                if (this.HideTabs)
                {
                    base.Multiline = true;
                    return;
                }

                base.Multiline = value;
            }
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            Graphics g = e.Graphics;



            RectangleF _TabTextArea;
            _TabTextArea = new RectangleF();

            // True only for Left and Right, since TabAlignment orders Top 0, Bottom 1, Left 2,
            // Right 3.
            bool bottomAlign = this.Alignment > TabAlignment.Bottom;

            // Shifts the caption one pixel: up (-1) for the selected tab, down (+1) otherwise.
            int leftAjustment = 1;

            if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                leftAjustment = -1;

            StringFormat stringFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            stringFormat.Alignment = StringAlignment.Center;
            stringFormat.LineAlignment = StringAlignment.Center;

            if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
            {
                g.FillRectangle(Brushes.White, e.Bounds);
            }
            
            if (bottomAlign)
            {
                System.Drawing.Drawing2D.Matrix RotateMatrix;
                RotateMatrix = new System.Drawing.Drawing2D.Matrix();
                // Moves the origin by the tab's width and the first page's Top, then turns 90
                // degrees about the tab's top-left corner.
                RotateMatrix.Translate(e.Bounds.Width, this.TabPages[0].Top);
                RotateMatrix.RotateAt(90, new PointF(e.Bounds.X, e.Bounds.Y));
                g.Transform = RotateMatrix;

                // Width and height are swapped to match the 90-degree turn.
                _TabTextArea = new RectangleF(e.Bounds.Left - TabPages[0].Top, e.Bounds.Top + leftAjustment, e.Bounds.Height, e.Bounds.Width);
            }
            else
            {
                _TabTextArea = new RectangleF(e.Bounds.X, e.Bounds.Y + leftAjustment, e.Bounds.Width, e.Bounds.Height);
            }


            Color _TextBrushColor;
            _TextBrushColor = new Color();
            // The switch compares the whole State value, so gray text is used only when Disabled
            // is the sole flag.
            switch (e.State)
            {
                case DrawItemState.Disabled:
                    _TextBrushColor = SystemColors.GrayText;
                    break;
                default:
                    _TextBrushColor = SystemColors.MenuText;
                    break;
            }

            g.DrawString(this.TabPages[e.Index].Text, Font, new SolidBrush(_TextBrushColor), _TabTextArea, stringFormat);

            stringFormat.Dispose();
        }

        public override Rectangle DisplayRectangle
        {
            get
            {
                if (this.HideTabs)
                {
                    return new Rectangle(0, 0, this.Width, this.Height);
                }


                return base.DisplayRectangle;
            }
        }
    }
}
