/*
 * Stores one text string and returns it unchanged from RenderControl; the ControlText property and
 * the public renderval field share that storage.
 */
namespace Controls
{
    public class HtmlControl
    {
        public string ControlText
        {
            get
            {
                return renderval;
            }
            set
            {
                renderval = value;
            }
        }
        /// <summary>
        /// Starts empty, so RenderControl returns an empty string until text is set, and returns
        /// null if null is assigned.
        /// </summary>
        public string renderval = "";



        public HtmlControl()
        {
        }

        public string RenderControl()
        {
            return renderval;
        }
    }
}
