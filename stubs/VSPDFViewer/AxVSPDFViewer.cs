// Stand-in for the VSPDF viewer ActiveX control (AxVSPDFViewerX.AxVSPDFViewer), a PDF renderer that is
// not rebuilt. A plain WinForms control with only the members the kiosk calls: it holds the loaded
// file's bytes, shows the file's name instead of its pages, saves the bytes back and accepts scrolling.
// The activation code is taken and checked by nothing here.
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace VSPDFViewerX
{
    public enum TxVSPDFSaveMode
    {
        Default = 0,
    }
}

namespace AxVSPDFViewerX
{
    public class AxVSPDFViewer : Control, ISupportInitialize
    {
        private byte[] _document;

        public AxHost.State OcxState { get; set; }

        public void setActivationCode(string code, string email)
        {
        }

        public void Load(string path, object password)
        {
            _document = File.ReadAllBytes(path);
            Text = Path.GetFileName(path);
            Invalidate();
        }

        public void Save(string path, VSPDFViewerX.TxVSPDFSaveMode mode = VSPDFViewerX.TxVSPDFSaveMode.Default)
        {
            if (_document != null)
            {
                File.WriteAllBytes(path, _document);
            }
        }

        public void Clear()
        {
            _document = null;
            Text = "";
            Invalidate();
        }

        public void scroll(int x, int y)
        {
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor);
        }
    }
}
