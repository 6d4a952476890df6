/*
 * Draws a certificate page and sends it to a printer, a PDF file or a preview dialog. The page is
 * drawn by Paint as a white page with a frame, a stretched background bitmap and an optional copy
 * mark. Every Print and PrintPreview overload builds a fresh PrintDocument whose PrintPage handler
 * shifts the origin by the offsets from SetPrintPosition and then calls Paint. Setting
 * ProductModel also derives pcaModel from the model string through GetPcaModel. DrawAdaptiveString
 * holds text-fitting helpers that shrink a font until the text fits a box.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Printing;
using System.Windows.Forms;
using Label.Properties;

namespace Label
{
    class PDSCertificate
    {
        /// <summary>
        /// Derived from productModel by the ProductModel setter and never assigned anywhere else,
        /// so it always matches the last model set.
        /// </summary>
        string pcaModel;
        string productModel;

        /// <summary>
        /// Page offsets applied by pd_PrintPage before drawing; both start at zero, so the page is
        /// unshifted until SetPrintPosition is called.
        /// </summary>
        int moveRight,moveDown;
        public string ProductModel
        {
            get
            {
                return productModel;
            }
            set
            {
                productModel = value;
                // Recomputed on every assignment, so pcaModel cannot go stale after a model
                // change.
                pcaModel = GetPcaModel(productModel);
            }
        }
        public string Model { get; set; }
        public string ItemN0 { get; set; }
        public string SerialNO { get; set; }
        public string Inspector { get; set; }
        public string Date { get; set; }
        public bool CopyFlag { get; set; }

        public PDSCertificate()
        {
            moveRight = 0;
            moveDown = 0;
        }

        /// <summary>
        /// Offsets only take effect when a PrintDocument raises PrintPage; calling Paint directly
        /// on another Graphics ignores them.
        /// </summary>
        public void SetPrintPosition(int move_right, int move_down)
        {
            moveRight = move_right;
            moveDown = move_down;
        }

        private void pd_PrintPage(object sender, PrintPageEventArgs e)
        {
            Graphics g = e.Graphics;

            // The shift moves the whole page, so Paint can keep fixed coordinates; for example,
            // SetPrintPosition(5, 10) moves everything 5 units right and 10 units down.
            g.TranslateTransform(moveRight, moveDown);

            Paint(g);
        }

        /// <summary>
        /// 绘图
        /// </summary>
        /// <param name="g"></param>
        public void Paint(Graphics g)
        {
            // Clears to white first so each page starts from a blank surface, even when g belongs
            // to a control or bitmap that already holds content.
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            g.Clear(Color.FromArgb(255, 255, 255));

            Brush drawBrush = new SolidBrush(Color.Black);
            Pen drawPen = new Pen(drawBrush, 1);

            int width = 394;
            int height = 590;
            // The frame is drawn before the background, so the bitmap, stretched over the same 394
            // by 590 area from the origin, paints over it wherever it is not transparent.
            g.DrawRectangle(drawPen, 1, 1, width, height);

            Bitmap backgroundImg = new Bitmap(Resources.certificateColor);

            g.DrawImage(backgroundImg, 0, 0, width, height);

            Font font = new Font("微软雅黑", 14, FontStyle.Regular);
            // The "copy" mark is drawn only when CopyFlag is set.
            if (CopyFlag)
                g.DrawString("副本", font, drawBrush, new Point(10, 10));

            // The font, bitmap, pen and brush are created for each call and released here, so
            // repeated pages do not hold GDI objects.
            font.Dispose();
            backgroundImg.Dispose();
            drawPen.Dispose();
            drawBrush.Dispose();
        }

        /// <summary>
        /// 打印
        /// </summary>
        public void Print()
        {
            PrintDocument pd = new PrintDocument();
            pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);
            // PaperSize takes hundredths of an inch, so this custom size is 3.94 by 5.90 inches
            // and matches the 394 by 590 area that Paint draws.
            pd.DefaultPageSettings.PaperSize = new PaperSize("paper1", 394, 590);
            // Assigns the current printer name back to itself, which keeps whatever printer the
            // new PrintDocument selected by default.
            pd.DefaultPageSettings.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName;
            pd.DefaultPageSettings.Landscape = false;
            pd.Print();
        }

        /// <summary>
        /// 指定打印机
        /// </summary>
        /// <param name="printerName"></param>
        public void Print(string printerName)
        {
            PrintDocument pd = new PrintDocument();
            pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);

            // The A6 search runs before printerName is assigned, so it scans the paper sizes of
            // the printer selected at this point; if no A6 entry is found, the paper size is left
            // unchanged.
            PrinterSettings.PaperSizeCollection paperSizes = pd.PrinterSettings.PaperSizes;
            foreach (System.Drawing.Printing.PaperSize paperSize in paperSizes)
            {
                if (paperSize.Kind == PaperKind.A6)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            pd.DefaultPageSettings.PrinterSettings.PrinterName = printerName;
            pd.DefaultPageSettings.Landscape = false;
            pd.Print();
        }

        /// <summary>
        /// 指定路径打印成A5大小的PDF
        /// </summary>
        /// <param name="filePath"></param>
        /// <param name="fileName"></param>
        public void Print(string filePath, string fileName)
        {
            PrintDocument pd = new PrintDocument();
            pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);

            // With PrintToFile set, the output goes to Path.Combine(filePath, fileName) instead of
            // a physical device.
            pd.PrinterSettings.PrintFileName = System.IO.Path.Combine(filePath, fileName);
            pd.PrinterSettings.PrintToFile = true;
            // The page is routed through the built-in Windows PDF printer, which must be installed
            // for this overload to work; it is chosen first so that its own paper sizes are searched.
            pd.DefaultPageSettings.PrinterSettings.PrinterName = "Microsoft Print to PDF";

            PrinterSettings.PaperSizeCollection paperSizes = pd.PrinterSettings.PaperSizes;
            foreach (System.Drawing.Printing.PaperSize paperSize in paperSizes)
            {
                // If the PDF printer reports no A5 size, the loop ends without a match and the
                // default paper size is kept.
                if (paperSize.Kind == PaperKind.A5)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            pd.DefaultPageSettings.Landscape = false;
            pd.Print();
        }

        /// <summary>
        /// 打印预览
        /// </summary>
        public void PrintPreview()
        {
            PrintDocument pd = new PrintDocument();
            pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);

            pd.DefaultPageSettings.PaperSize = new PaperSize("paper1", 394, 590);

            pd.DefaultPageSettings.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName;
            pd.DefaultPageSettings.Landscape = false;

            // The dialog renders the page through the same PrintPage handler, so the preview
            // reflects the current offsets and CopyFlag.
            PrintPreviewDialog ppd = new PrintPreviewDialog();
            ppd.Document = pd;
            var result = ppd.ShowDialog();
            // The document is printed again only when the dialog returns OK; any other result just
            // closes the preview, and both objects are disposed either way.
            if (result == DialogResult.OK)
            {
                pd.Print();
            }
            ppd.Dispose();
            pd.Dispose();
        }

        /// <summary>
        /// 指定打印机打印预览
        /// </summary>
        /// <param name="printerName"></param>
        public void PrintPreview(string printerName)
        {
            PrintDocument pd = new PrintDocument();
            pd.PrintPage += new PrintPageEventHandler(pd_PrintPage);

            pd.DefaultPageSettings.PaperSize = new PaperSize("paper1", 394, 590);

            // Unlike the parameterless preview, this names the printer explicitly while keeping
            // the same custom 394 by 590 paper size.
            pd.DefaultPageSettings.PrinterSettings.PrinterName = printerName;
            pd.DefaultPageSettings.Landscape = false;

            PrintPreviewDialog ppd = new PrintPreviewDialog();
            ppd.Document = pd;
            var result = ppd.ShowDialog();
            if (result == DialogResult.OK)
            {
                pd.Print();
            }
            ppd.Dispose();
            pd.Dispose();
        }

        //绘制自适应大小字符串
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size, StringFormat sf, bool drawRectangleFlag, int textVerticalPosi)
        {
            // Wraps at size.Width truncated to an integer, so only the height decides whether the
            // font must shrink.
            SizeF sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);

            //如果字体大于指定大小，则自动缩小字号
            while (sizeMeasureFont.Height > size.Height)
            {
                // Each pass lowers the size by half a point and measures again; for example, a 14
                // pt font measured 40 high against a box 30 high tries 13.5, then 13, and so on,
                // until the measured height is 30 or less.
                font = new Font(font.FontFamily, font.Size - 0.5F, font.Style);
                sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);
            }

            // 实际要绘制的文本矩形框
            RectangleF rect = new RectangleF(new PointF(point.X + 1, point.Y + textVerticalPosi), size);

            //画矩形框
            if (drawRectangleFlag == true)
            {
                Brush drawBrush = new SolidBrush(Color.Black);
                Pen drawPen = new Pen(drawBrush, 1);
                // The outline uses the unshifted point, so the frame sits at the box origin while
                // the text is offset inside it.
                g.DrawRectangle(drawPen, (int)point.X, (int)point.Y, size.Width, size.Height);
                drawPen.Dispose();
                drawBrush.Dispose();
            }

            g.DrawString(str, font, Brushes.Black, rect, sf);
        }

        //绘制自适应大小字符串
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size, StringFormat sf, bool drawRectangleFlag)
        {
            SizeF sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);

            //如果字体大于指定大小，则自动缩小字号
            while (sizeMeasureFont.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5F, font.Style);
                sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);
            }

            // 实际要绘制的文本矩形框
            RectangleF rect = new RectangleF(new PointF(point.X + 1, point.Y + 7), size);

            //画矩形框
            if (drawRectangleFlag == true)
            {
                Brush drawBrush = new SolidBrush(Color.Black);
                Pen drawPen = new Pen(drawBrush, 1);
                g.DrawRectangle(drawPen, (int)point.X, (int)point.Y, size.Width, size.Height);
                drawPen.Dispose();
                drawBrush.Dispose();
            }

            g.DrawString(str, font, Brushes.Black, rect, sf);
        }

        //绘制自适应大小字符串
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size, StringFormat sf)
        {
            SizeF sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);

            //如果字体大于指定大小，则自动缩小字号
            while (sizeMeasureFont.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5F, font.Style);
                sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);
            }

            // 实际要绘制的文本矩形框
            RectangleF rect = new RectangleF(new PointF(point.X + 2, point.Y + 2), size);

            g.DrawString(str, font, Brushes.Black, rect, sf);
        }

        //绘制自适应大小字符串
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size)
        {
            SizeF sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);

            //如果字体大于指定大小，则自动缩小字号
            while (sizeMeasureFont.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5F, font.Style);
                sizeMeasureFont = g.MeasureString(str, font, (int)size.Width);
            }

            // 实际要绘制的文本矩形框
            RectangleF rect = new RectangleF(new PointF(point.X + 2, point.Y + 2), size);

            // With no StringFormat, the default layout is used inside the shifted rectangle.
            g.DrawString(str, font, Brushes.Black, rect);
        }

        private string GetPcaModel(string productModel)
        {
            string pcaModel = string.Empty;
            // An empty model returns an empty string, and so does any model shorter than 11
            // characters.
            if (productModel != "")
            {
                // The length of at least 11 also guarantees that productModel[10], the eleventh
                // character, exists for the checks below.
                if (productModel.Count() >= 11)
                {
                    string modelTypeMaxCollimation = productModel.Substring(0, 4);
                    // The prefixes PDS5, PDS403N and PDS8 exclude one another, so at most one
                    // branch assigns a value.
                    if (modelTypeMaxCollimation == "PDS5")
                    {
                        pcaModel = "型批 渝[2017]055号";
                    }
                    string modelTypeSmartFilter = productModel.Substring(0, 7);
                    if (modelTypeSmartFilter == "PDS403N")
                    {
                        pcaModel = "型批 渝[2020]033号";
                    }
                    string modelTypeAWS = productModel.Substring(0, 4);
                    if (modelTypeAWS == "PDS8")
                    {
                        string modelTypeCOLIGHT = productModel.Substring(0, 7);
                        // Example: "PDS803GABCDG" starts with PDS803G and has 'G' at index 10, so
                        // it gets the first PDS8 string; any other PDS8 model that matches neither
                        // special case gets the last one.
                        if (modelTypeCOLIGHT == "PDS803G" && productModel[10] == 'G')
                        {
                            pcaModel = "型批 渝[2019]062号";
                        }
                        else if (modelTypeCOLIGHT == "PDS843L" && (productModel[10] == 'C' || productModel[10] == 'D'))
                        {
                            pcaModel = "型批 渝[2017]055号";
                        }
                        else
                        {
                            pcaModel = "型批 渝[2018]038号";
                        }
                    }
                }
            }
            // The result is the matched fixed string, or empty when no prefix applies.
            return pcaModel;
        }
    }
}
