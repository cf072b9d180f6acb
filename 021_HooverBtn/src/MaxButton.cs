/*
 * A button that turns a translucent gray-green while hovered and, when MaxPushButton is true,
 * latches a blue pressed color on one click and releases it on the next. The pushed flag links the
 * handlers: while latched, hover and leave leave the color alone.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace HooverBtn
{
    public partial class MaxButton : Button
    {
       

        public MaxButton()
        {

        }

        protected override void OnMouseEnter(System.EventArgs eventargs)
        {
            if (pushed == false)
                this.BackColor = Color.FromArgb(127, 191, 192, 184);
            base.OnMouseEnter(eventargs);
        }

        protected override void OnMouseLeave(System.EventArgs eventargs)
        {
            if (pushed == false)
                this.BackColor = Color.Transparent;
            base.OnMouseLeave(eventargs);

        }

        protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs mevent)
        {
            if (pushed == false)
            this.BackColor = Color.FromArgb(127, 191, 192, 184);
            base.OnMouseMove(mevent);
        }

        /// <summary>
        /// Only OnClick changes this, and only while mypush is true.
        /// </summary>
        private bool pushed = false;
        private bool mypush = false;
        public bool MaxPushButton
        {
            get { return mypush; }
            set { mypush = value; }
        }

        protected override void OnClick(System.EventArgs e)
        {
            // With MaxPushButton false, clicks leave the color and pushed untouched.
            if(mypush)
                if (pushed == false)
                {
                    (this.BackColor) = Color.FromArgb(179, 206, 215);
                    pushed = true;
                }
                else
                {
                    (this.BackColor) = Color.FromArgb(127, 191, 192, 184);
                    pushed = false;
                }
            base.OnClick(e);
        }

     }
}
