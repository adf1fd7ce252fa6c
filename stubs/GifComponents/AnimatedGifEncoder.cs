// Stand-in for Gif.Components.AnimatedGifEncoder (Gif.Components.dll, which the AnimatedGif plugin was
// shipped with and which cannot be had): only the members the plugin calls. Frames come in as
// System.Drawing images; SixLabors.ImageSharp quantizes and writes the animated GIF.
using System.IO;
using SixLabors.ImageSharp;
using SixLabors.ImageSharp.Formats.Gif;
using SixLabors.ImageSharp.PixelFormats;

namespace Gif.Components
{
    public class AnimatedGifEncoder
    {
        private string m_file;
        private int m_delay;        // hundredths of a second
        private int m_repeat = -1;  // -1: play once, 0: loop forever, n: n repeats
        private Image<Rgba32> m_gif;

        /// <summary>Begins a GIF written to file by Finish.</summary>
        public bool Start(string file)
        {
            m_file = file;
            m_gif = null;
            return true;
        }

        /// <summary>Delay of each following frame, in milliseconds.</summary>
        public void SetDelay(int ms)
        {
            m_delay = (int)System.Math.Round(ms / 10.0);
        }

        public void SetRepeat(int iter)
        {
            m_repeat = iter;
        }

        /// <summary>Adds a frame; a frame of another size is drawn at the top left of one the first frame's size.</summary>
        public bool AddFrame(System.Drawing.Image im)
        {
            System.Drawing.Image src = im;
            if (m_gif != null && (im.Width != m_gif.Width || im.Height != m_gif.Height))
            {
                src = new System.Drawing.Bitmap(m_gif.Width, m_gif.Height);
                using (var g = System.Drawing.Graphics.FromImage(src))
                    g.DrawImage(im, 0, 0, im.Width, im.Height);
            }
            Image<Rgba32> frame;
            using (var ms = new MemoryStream())
            {
                src.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                ms.Position = 0;
                frame = Image.Load<Rgba32>(ms);
            }
            if (src != im) src.Dispose();
            frame.Frames.RootFrame.Metadata.GetGifMetadata().FrameDelay = m_delay;
            if (m_gif == null)
            {
                m_gif = frame;
            }
            else
            {
                m_gif.Frames.AddFrame(frame.Frames.RootFrame);
                frame.Dispose();
            }
            return true;
        }

        /// <summary>Writes the file; false when no frame was added.</summary>
        public bool Finish()
        {
            if (m_gif == null) return false;
            // ImageSharp counts plays: 0 loops forever, 1 writes no loop block (played once).
            m_gif.Metadata.GetGifMetadata().RepeatCount = (ushort)(m_repeat < 0 ? 1 : m_repeat);
            m_gif.SaveAsGif(m_file);
            m_gif.Dispose();
            m_gif = null;
            return true;
        }
    }
}
