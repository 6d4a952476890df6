/*
 * Renders a one-page bilingual pressure-transmitter test report onto a GDI+ surface and sends it
 * to a printer, a PDF file or a print preview. Callers fill the public string properties, the four
 * parallel string arrays and the seal flag, may call SetPrintPosition, then call a Print or
 * PrintPreview overload. Each of those builds a PrintDocument whose PrintPage handler shifts the
 * page by the stored offsets and calls Paint. Paint moves a running Y coordinate down the page and
 * draws each row of cells through DrawAdaptiveString. That helper shrinks the font in half-point
 * steps until the text fits its cell, then draws an optional border and the text.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Label.Properties;

namespace Label
{
    /// <summary>
    /// Properties are read only while Paint runs, so they must be set before a print or preview
    /// call starts. Most are drawn as they stand into one table cell; ExecutionStandard,
    /// MaxWorkPressure, FactoryRange and the two static-pressure error values are instead spliced
    /// into fixed bilingual sentences.
    /// </summary>
    public class PDSTestRreporter
    {
        #region 属性
        /// <summary>
        /// Inserted twice into the standards paragraph at the top of the page, once in the Chinese
        /// sentence and once in the English one.
        /// </summary>
        public string ExecutionStandard { get; set; }

        public string ContractNO { get; set; }

        public string ItemNO { get; set; }

        public string Model { get; set; }

        public string SerialNO { get; set; }

        /// <summary>
        /// Inserted into both halves of the air-tightness sentence; no unit is appended after it,
        /// so any unit has to be part of the string itself.
        /// </summary>
        public string MaxWorkPressure { get; set; }

        /// <summary>
        /// Drawn as the heading of the second input column in the span table, directly above the
        /// InputPressure values.
        /// </summary>
        public string MeasureUnit { get; set; }

        public string Appearance { get; set; }

        public string HeaderDisplay { get; set; }

        public string KeyFunction { get; set; }

        public string CommunicationFunction { get; set; }

        public string GasSealing { get; set; }

        /// <summary>
        /// Drawn in the wide left value cell of the insulation-strength row, with
        /// InsulationStrength in the narrower right cell.
        /// </summary>
        public string InsulationStrengthValue { get; set; }

        public string InsulationStrength { get; set; }

        /// <summary>
        /// Drawn in the wide left value cell of the insulation-resistance row, with
        /// InsulationResistance in the narrower right cell.
        /// </summary>
        public string InsulationResistanceValue { get; set; }

        public string InsulationResistance { get; set; }

        /// <summary>
        /// Its cell spans both the left and right value columns, 617 units wide.
        /// </summary>
        public string MeasureRange { get; set; }

        public string AccuracyClass { get; set; }

        /// <summary>
        /// The static-pressure table has exactly two data rows, labelled 0 and 100; these four
        /// properties fill their input and output cells.
        /// </summary>
        public string StaticPressureInput0 { get; set; }

        public string StaticPressureInput100 { get; set; }
        public string StaticPressureOutput0 { get; set; }

        public string StaticPressureOutput100 { get; set; }

        /// <summary>
        /// Drawn between a fixed "±" and "mV" inside the permissible-error label, so it should hold
        /// only the number.
        /// </summary>
        public string StaticPressureAllowanceError { get; set; }

        public string StaticPressureTestedMaxError { get; set; }

        public string StaticPressureTestResult { get; set; }
        /// <summary>
        /// Wrapped in parentheses inside the heading of the span-adjustment table.
        /// </summary>
        public string FactoryRange { get; set; }

        /// <summary>
        /// Its element count decides how many data rows the span table gets; InputPressure,
        /// OutputUpStroke and OutputDownStroke are read at the same indexes, so each must have at
        /// least as many elements.
        /// </summary>
        public string[] InputPercentage { get; set; }

        public string[] InputPressure { get; set; }

        public string[] OutputUpStroke { get; set; }

        public string[] OutputDownStroke { get; set; }

        public string AllowanceError { get; set; }

        public string TestedMaxError { get; set; }

        public string AllowanceHysteresisError { get; set; }

        public string TestedMaxHysteresisError { get; set; }

        public string AccuracyTestResult { get; set; }

        public string Operator { get; set; }

        public string TestDate { get; set; }

        public string PackingAndAccessory { get; set; }

        public string TestResult { get; set; }

        public string InspectorSignature { get; set; }

        public string ConfirmorSignature { get; set; }

        /// <summary>
        /// When true, Paint draws the seal bitmap over the lower part of the page as its last step.
        /// </summary>
        public bool SealFlag { get; set; }
        #endregion

        /// <summary>
        /// Applied only in pd_PrintPage as a translation in the page's graphics units; a direct
        /// call to Paint ignores both offsets.
        /// </summary>
        private int moveRight;     //页面右移的距离
        private int moveDown;      //页面下移的距离

        /// <summary>
        /// Zero offsets, so a report printed without SetPrintPosition starts at the page origin.
        /// </summary>
        public PDSTestRreporter()
        {
            moveRight = 0;
            moveDown = 0;
        }

        //标签打印位置设置
        public void SetPrintPosition(int move_right, int move_down)
        {
            // Values are not checked; negative numbers shift the page left or up. They take effect
            // on the next print or preview, because pd_PrintPage reads the fields each time it
            // runs.
            moveRight = move_right;
            moveDown = move_down;
        }

        //按照移动的位置绘制页面
        private void pd_PrintPage(object sender, PrintPageEventArgs e)
        {
            // Raised by the PrintDocument for each page, both when printing and when a preview
            // dialog renders it.
            Graphics g = e.Graphics;
            // The translation comes before Paint so every fixed coordinate in Paint, seal
            // included, shifts by the same amount; HasMorePages is left false, so only one page is
            // produced.
            g.TranslateTransform(moveRight, moveDown);
            Paint(g);
        }

        /// <summary>
        /// Draws the whole report at fixed positions in 1/100-inch units, independent of the
        /// printer's resolution, and can also be called with any other Graphics.
        /// </summary>
        public void Paint(Graphics g)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            // Clears to white so leftover content on the surface does not show through cells that
            // have no fill.
            g.Clear(Color.FromArgb(255, 255, 255));
            Brush aBrush = new SolidBrush(Color.Black);
            Pen aPen = new Pen(aBrush, 1);

            #region 页面尺寸

            const int tableWidth = 827;     //A4纸宽度，单位1/100英寸
            const int tableHeight = 1169;   //A4纸高度，单位1/100英寸
            const int tableX = 30;          //表格左边到A4纸左边的距离
            // Running cursor: each section draws its cells at tableY and then adds its own row
            // height, so sections must be drawn in page order.
            int tableY = 20;                //表格顶部到A4纸上边的距离
            // 827 - 2 * 30 = 767, the width shared by every full-width row and the total that each
            // row's columns add up to.
            int itemWith = tableWidth - 2 * tableX;      //表格宽度
            // 1169 - 2 * 20 = 1129.
            int itemHeight = tableHeight - 2 * tableY;   //表格高度
            #endregion

            #region 行参数
            // 标题行
            const int rowTitle = 60;
            // Height of each of the two bilingual standards paragraphs under the title.
            const int rowMember = 50;
            // 普通行
            int rowNormal = 33;
            // Together with rowVerticalPosi it sets the separator band height: 12 - 7 = 5 units.
            const int rowMultiple = 12;
            // Same value as the fixed offset used by the seven-argument DrawAdaptiveString
            // overload for single-line cells.
            const int rowVerticalPosi = 7;      // 水平行高文字偏移量
            // Smaller top offset used for two-line label cells so both lines fit inside a 33-unit
            // row.
            const int rowVerticalTriPosi = 2;   // 水平2倍行高文字偏移量
            #endregion

            #region Logo

            // Drawn at Y 17, three units above the title band, in a 60 by 30 box at the left edge;
            // the Bitmap copy is disposed straight after drawing.
            Image img = new Bitmap(Resources.sydefen_black);
            g.DrawImage(img, tableX, tableY - 3, 60, 30);
            img.Dispose();

            #endregion

            #region 公司抬头
            Font nfont = new Font("宋体", 15, FontStyle.Bold);
            // One StringFormat serves the whole page; each section sets Alignment before drawing,
            // so a new section must set it too or it inherits the previous value.
            StringFormat stringFormat = new StringFormat {Alignment = StringAlignment.Center};
            // The last argument false means no border; the title band is 767 by 60 at the top of
            // the table.
            DrawAdaptiveString(g, "PDS智能压力变送器测试报告\nTest Report of PDS Smart Pressure Transmitter", nfont,
                new PointF(tableX, tableY), new SizeF(itemWith, rowTitle), stringFormat, false);
            #endregion

            #region 文件编号
            nfont.Dispose();
            nfont = new Font("宋体", 10, FontStyle.Regular);
            // Right alignment in the same rectangle as the title puts the document number at the
            // top right of the title band.
            stringFormat.Alignment = StringAlignment.Far;
            DrawAdaptiveString(g, "ZH-101(1)-18", nfont, new PointF(tableX, tableY), new SizeF(itemWith, rowTitle), stringFormat, false);
            #endregion

            // tableY moves from 20 to 80, below the title band.
            tableY += rowTitle;

            #region 检定依据与产品执行标准
            nfont.Dispose();
            nfont = new Font("宋体", 10, FontStyle.Regular);
            stringFormat.Alignment = StringAlignment.Near;
            // An offset of 0 starts the three wrapped lines at the top edge of the 50-unit band.
            DrawAdaptiveString(g, "检定依据:JJG882-2019压力变送器检定规程。产品执行标准:"+ExecutionStandard+"。\nVerification basis: verification regulation of the pressure transmitter JJG882-2019\nExecutive Standard of the Product: "+ExecutionStandard, nfont,
                new PointF(tableX, tableY), new SizeF(itemWith, rowMember), stringFormat, false, 0);
            // tableY is now 130; after the next paragraph it becomes 180.
            tableY += rowMember;
            DrawAdaptiveString(g, "使用计量标准：压力变送器检定装置(0～70)MPa 0.01 有效期至2023年7月4日。\nMeasurement standard: Calibrating device of pressure transmitter (0～70)MPa 0.01\nValid until July 4th,2023", nfont,
                new PointF(tableX, tableY), new SizeF(itemWith, rowMember), stringFormat, false, 0);
            tableY += rowMember;
            #endregion

            #region 合同与标签
            // 合同列表宽度
            const int contractNOTitleWith = 100;
            const int contractNOTestValueWith = 420;
            const int itemNOTitleWith = 100;
            // 767 - 100 - 420 - 100 = 147, so the four columns fill the full width; their X
            // positions are 30, 130, 550 and 650.
            int itemNOTestValueWith = itemWith - contractNOTitleWith - contractNOTestValueWith -itemNOTitleWith;
            // 竖坐标
            int contractNOTitleX = tableX;
            int contractNOTestValueX = tableX + contractNOTitleWith;
            int itemNOTitleX = tableX + contractNOTitleWith + contractNOTestValueWith;
            int itemNOTestValueX = tableX + contractNOTitleWith + contractNOTestValueWith + itemNOTitleWith;

            // 标题
            nfont.Dispose();
            // From here nfont (12 pt) is used for values and ffont (10 pt) for the two-line
            // bilingual labels.
            nfont = new Font("宋体", 12, FontStyle.Regular);
            Font ffont = new Font("宋体", 10, FontStyle.Regular);

            stringFormat.Alignment = StringAlignment.Center;
            // Labels use offset 2 because they hold two lines; value cells omit the offset and get
            // 7 from the shorter overload.
            DrawAdaptiveString(g, "合同号\nContract NO.", ffont, new PointF(contractNOTitleX, tableY),
                new SizeF(contractNOTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, ContractNO, nfont, new PointF(contractNOTestValueX, tableY),
                new SizeF(contractNOTestValueWith, rowNormal), stringFormat, true);

            DrawAdaptiveString(g, "位号\nItem NO.", ffont, new PointF(itemNOTitleX, tableY),
                new SizeF(itemNOTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, ItemNO, nfont, new PointF(itemNOTestValueX, tableY),
                new SizeF(itemNOTestValueWith, rowNormal), stringFormat, true);
            // tableY goes from 180 to 213; after the model row it is 246.
            tableY += rowNormal;
            #endregion

            #region 型号和表号
            DrawAdaptiveString(g, "型号规格\nModel", ffont, new PointF(contractNOTitleX, tableY),
                new SizeF(contractNOTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, Model, nfont, new PointF(contractNOTestValueX, tableY),
                new SizeF(contractNOTestValueWith, rowNormal), stringFormat, true);

            DrawAdaptiveString(g, "表号\nSerial NO.", ffont, new PointF(itemNOTitleX, tableY),
                new SizeF(itemNOTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, SerialNO, nfont, new PointF(itemNOTestValueX, tableY),
                new SizeF(itemNOTestValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            #endregion

            #region 间隔栏
            // A bordered, empty, full-width cell 5 units high that draws the thin band separating
            // blocks of the table.
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            // tableY is now 251.
            tableY += rowMultiple - rowVerticalPosi;
            #endregion

            #region 外观和表头
            int appearanceTitleWith = 180;
            int appearanceTestValueWith = 200;
            int headerTitleWith = 180;
            // 767 - 180 - 200 - 180 = 207; X positions are 30, 210, 410 and 590.
            int headerTestValueWith = itemWith - appearanceTitleWith - appearanceTestValueWith-headerTitleWith;
            int appearanceTitleX = tableX;
            int appearanceTestValueX = tableX + appearanceTitleWith;
            int headerTitleX = tableX + appearanceTitleWith+ appearanceTestValueWith;
            int headerTestValueX = tableX + appearanceTitleWith + appearanceTestValueWith + headerTitleWith;

            DrawAdaptiveString(g, "外观\nAppearance", ffont, new PointF(appearanceTitleX, tableY),
                new SizeF(appearanceTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, Appearance, nfont, new PointF(appearanceTestValueX, tableY),
                new SizeF(appearanceTestValueWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "表头显示\nMeter display", ffont, new PointF(headerTitleX, tableY),
                new SizeF(headerTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, HeaderDisplay, nfont, new PointF(headerTestValueX, tableY),
                new SizeF(headerTestValueWith, rowNormal), stringFormat, true);
            // tableY is 284 here, then 317 after the button row and 322 after the next separator
            // band.
            tableY += rowNormal;
            #endregion

            #region 按键和通讯
            DrawAdaptiveString(g, "按键功能\nButton function", ffont, new PointF(appearanceTitleX, tableY),
                new SizeF(appearanceTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, KeyFunction, nfont, new PointF(appearanceTestValueX, tableY),
                new SizeF(appearanceTestValueWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "通信功能\nCommunication function", ffont, new PointF(headerTitleX, tableY),
                new SizeF(headerTitleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, CommunicationFunction, nfont, new PointF(headerTestValueX, tableY),
                new SizeF(headerTestValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            #endregion

            #region 间隔栏
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            tableY += rowMultiple - rowVerticalPosi;
            #endregion

            #region 气密性，绝缘强度，绝缘电阻，测量范围，准确度等级
            int titleWith = 150;
            int leftValueWith = 460;
            // 767 - 150 - 460 = 157; X positions are 30, 180 and 640.
            int rightValueWith = itemWith - titleWith - leftValueWith;
            int titleX = tableX;
            int leftValueX = tableX + titleWith;
            int rightValueX = tableX + titleWith + leftValueWith;

            DrawAdaptiveString(g, "气密性\nAir tightness", ffont, new PointF(titleX, tableY),
                new SizeF(titleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            // The requirement sentence is a two-line label built around MaxWorkPressure, so it
            // uses the small font and offset 2 even though it sits in a value column.
            DrawAdaptiveString(g, "施加" + MaxWorkPressure + "压力≥3min时，不得有泄漏和损坏。" +
                                        "\nWhen a pressure of " + MaxWorkPressure + " is applied for≥3min, there must be no leakage or damage.", ffont,
                new PointF(leftValueX, tableY), new SizeF(leftValueWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, GasSealing, nfont, new PointF(rightValueX, tableY),
                new SizeF(rightValueWith, rowNormal), stringFormat, true);
            // The five rows of this block end at tableY 487, and the separator brings it to 492.
            tableY += rowNormal;
            DrawAdaptiveString(g, "绝缘强度\nInsulation strength", ffont, new PointF(titleX, tableY),
                new SizeF(titleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, InsulationStrengthValue, nfont, new PointF(leftValueX, tableY),
                new SizeF(leftValueWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, InsulationStrength, nfont, new PointF(rightValueX, tableY),
                new SizeF(rightValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            DrawAdaptiveString(g, "绝缘电阻\nInsulation resistance", ffont, new PointF(titleX, tableY),
                new SizeF(titleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, InsulationResistanceValue, nfont, new PointF(leftValueX, tableY),
                new SizeF(leftValueWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, InsulationResistance, nfont, new PointF(rightValueX, tableY),
                new SizeF(rightValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            DrawAdaptiveString(g, "测量范围\nMeasurement range", ffont, new PointF(titleX, tableY),
                new SizeF(titleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            // The range cell covers 460 + 157 = 617 units because this row has no separate result
            // column.
            DrawAdaptiveString(g, MeasureRange, nfont, new PointF(leftValueX, tableY),
                new SizeF(leftValueWith + rightValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            DrawAdaptiveString(g, "准确度等级\nAccuracy grade", ffont, new PointF(titleX, tableY),
                new SizeF(titleWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, AccuracyClass, nfont, new PointF(leftValueX, tableY),
                new SizeF(leftValueWith + rightValueWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            #endregion

            #region 间隔栏
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            tableY += rowMultiple - rowVerticalPosi;
            #endregion

            #region 静压测试
            // Integer division: 767 / 3 = 255 with the remainder dropped.
            int item1Width = itemWith / 3;
            int item2Width = itemWith / 3;
            // 767 - 255 - 255 = 257, so the three columns still add up to the full width; X
            // positions are 30, 285 and 540.
            int item3Width = itemWith - item1Width - item2Width;
            int item1X = tableX;
            int item2X = tableX + item1Width;
            int item3X = tableX + item1Width + item2Width;
            // The heading row spans all three columns as one cell.
            DrawAdaptiveString(g, "静压测试 Static pressure test", nfont, new PointF(item1X, tableY),
                new SizeF(itemWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            DrawAdaptiveString(g, "%", nfont, new PointF(item1X, tableY),
                new SizeF(item1Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "输入静压(MPa)\nInput static pressure", ffont, new PointF(item2X, tableY),
                new SizeF(item2Width, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, "输出(V) Output", nfont, new PointF(item3X, tableY),
                new SizeF(item3Width, rowNormal), stringFormat, true);
            tableY += rowNormal;

            DrawAdaptiveString(g, "0", nfont, new PointF(item1X, tableY),
                new SizeF(item1Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, StaticPressureInput0, nfont, new PointF(item2X, tableY),
                new SizeF(item2Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, StaticPressureOutput0, nfont, new PointF(item3X, tableY),
                new SizeF(item3Width, rowNormal), stringFormat, true);
            tableY += rowNormal;
            DrawAdaptiveString(g, "100", nfont, new PointF(item1X, tableY),
                new SizeF(item1Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, StaticPressureInput100, nfont, new PointF(item2X, tableY),
                new SizeF(item2Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, StaticPressureOutput100, nfont, new PointF(item3X, tableY),
                new SizeF(item3Width, rowNormal), stringFormat, true);
            tableY += rowNormal;
            // Each error value sits between fixed text, so the cell reads as a sentence rather
            // than a bare number.
            DrawAdaptiveString(g, "允许误差  ±" + StaticPressureAllowanceError + "  mV\nPermissible error", ffont, new PointF(item1X, tableY),
                new SizeF(item1Width, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, "实测最大误差  " + StaticPressureTestedMaxError + "  mV\nMeasured maximum error", ffont, new PointF(item2X, tableY),
                new SizeF(item2Width, rowNormal), stringFormat, true, rowVerticalTriPosi);
            // The third column is split: a 100-unit label cell and a 157-unit value cell.
            int conclusionTitleWidth = 100;
            DrawAdaptiveString(g, "结论\nConclusion", ffont, new PointF(item3X, tableY),
                new SizeF(conclusionTitleWidth, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, StaticPressureTestResult, nfont, new PointF(item3X + conclusionTitleWidth, tableY),
                new SizeF(item3Width - conclusionTitleWidth, rowNormal), stringFormat, true);
            // The static block runs from 492 to 657, and the separator brings tableY to 662.
            tableY += rowNormal;
            #endregion

            #region 间隔栏
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            tableY += rowMultiple - rowVerticalPosi;
            #endregion

            #region 量程调整
            int point1Width = 150;
            int point2Width = 150;
            int point3Width = 230;
            // 767 - 150 - 150 - 230 = 237; X positions are 30, 180, 330 and 560.
            int point4Width = itemWith - point1Width - point2Width - point3Width;
            int point1X = tableX;
            int point2X = tableX + point1Width;
            int point3X = tableX + point1Width + point2Width;
            int point4X = tableX + point1Width + point2Width + point3Width;

            // FactoryRange sits inside the heading text, which spans the full width.
            DrawAdaptiveString(g, "出厂量程(" + FactoryRange + ") Delivery span", nfont, new PointF(point1X, tableY),
                new SizeF(itemWith, rowNormal), stringFormat, true);
            tableY += rowNormal;
            // The Input heading spans the first two columns (300 units) and the Output heading the
            // last two (467 units).
            DrawAdaptiveString(g, "输入 Input", nfont, new PointF(point1X, tableY),
                new SizeF(point1Width + point2Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "输出 Output", nfont, new PointF(point3X, tableY),
                new SizeF(point3Width + point4Width, rowNormal), stringFormat, true);
            tableY += rowNormal;
            // Column headings sit at the row reached after the Input/Output row; data rows follow
            // below.
            DrawAdaptiveString(g, "%", nfont, new PointF(point1X, tableY),
                new SizeF(point1Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, MeasureUnit, nfont, new PointF(point2X, tableY),
                new SizeF(point2Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "上行程(V) Up stroke", nfont, new PointF(point3X, tableY),
                new SizeF(point3Width, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "下行程(V) Down stroke", nfont, new PointF(point4X, tableY),
                new SizeF(point4Width, rowNormal), stringFormat, true);

            // tableY is advanced before each data row, so row i is drawn 33 * (i + 1) below the
            // column headings; with five elements the rows start 33, 66, 99, 132 and 165 units
            // below.
            for (int i = 0; i < InputPercentage.Count(); i++)
            {
                tableY += rowNormal;
                DrawAdaptiveString(g, InputPercentage[i], nfont, new PointF(point1X, tableY),
                    new SizeF(point1Width, rowNormal), stringFormat, true);
                DrawAdaptiveString(g, InputPressure[i], nfont, new PointF(point2X, tableY),
                    new SizeF(point2Width, rowNormal), stringFormat, true);
                DrawAdaptiveString(g, OutputUpStroke[i], nfont, new PointF(point3X, tableY),
                    new SizeF(point3Width, rowNormal), stringFormat, true);
                DrawAdaptiveString(g, OutputDownStroke[i], nfont, new PointF(point4X, tableY),
                    new SizeF(point4Width, rowNormal), stringFormat, true);
            }
            // Moves past the last data row, or past the column headings when the array is empty.
            tableY += rowNormal;
            // Two-line rows are 40 units high, more than rowNormal (33). Two of these rows make up
            // the 80-unit error/hysteresis block.
            int rowDoubleLine = 40;
            DrawAdaptiveString(g, "允许误差(mV)\nPermissible error", ffont, new PointF(point1X, tableY),
                new SizeF(point1Width, rowDoubleLine), stringFormat, true, 4);
            DrawAdaptiveString(g, AllowanceError, nfont, new PointF(point2X, tableY),
                new SizeF(point2Width, rowDoubleLine), stringFormat, true, 10);
            // The third column is halved: 230 / 2 = 115 for the label and 230 - 115 = 115 for the
            // value.
            DrawAdaptiveString(g, "实测最大误差(mV)\nMeasured maximum error", ffont, new PointF(point3X, tableY),
                new SizeF(point3Width / 2, rowDoubleLine), stringFormat, true, 1);
            DrawAdaptiveString(g, TestedMaxError, nfont, new PointF(point3X + point3Width / 2, tableY),
                new SizeF(point3Width - point3Width / 2, rowDoubleLine), stringFormat, true, 10);
            // The conclusion cells are 80 units tall and cover both the error and hysteresis rows;
            // 237 / 2 = 118 for the label and 237 - 118 = 119 for the result, with offset 20 to
            // lower the text into the taller cell.
            DrawAdaptiveString(g, "结论\nConclusion", nfont, new PointF(point4X, tableY),
                new SizeF(point4Width / 2, rowDoubleLine * 2), stringFormat, true, 20);
            DrawAdaptiveString(g, AccuracyTestResult, nfont, new PointF(point4X + point4Width / 2, tableY),
                new SizeF(point4Width - point4Width / 2, rowDoubleLine * 2), stringFormat, true, 20);
            // The second row draws only the first three columns because the conclusion cells
            // already cover the fourth.
            tableY += rowDoubleLine;
            DrawAdaptiveString(g, "允许回差(mV)\nPermissible hystersis", ffont, new PointF(point1X, tableY),
                new SizeF(point1Width, rowDoubleLine), stringFormat, true, 4);
            DrawAdaptiveString(g, AllowanceHysteresisError, nfont, new PointF(point2X, tableY),
                new SizeF(point2Width, rowDoubleLine), stringFormat, true, 10);
            DrawAdaptiveString(g, "实测最大回差(mV)\nMeasured maximum hystersis", ffont, new PointF(point3X, tableY),
                new SizeF(point3Width / 2, rowDoubleLine), stringFormat, true, 1);
            DrawAdaptiveString(g, TestedMaxHysteresisError, nfont, new PointF(point3X + point3Width / 2, tableY),
                new SizeF(point3Width - point3Width / 2, rowDoubleLine), stringFormat, true, 10);
            tableY += rowDoubleLine;
            #endregion

            #region 间隔栏
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            tableY += rowMultiple - rowVerticalPosi;
            #endregion

            #region 其他项
            int operatorWith = 120;
            int testDateWith = 120;
            int packingAndAccessoryWith = 130;
            int testResultWith = 120;
            int inspectorSignatureWith = 130;
            // 767 - 620 = 147. The six widths are applied left to right in the order listed, so
            // for example the Operator value cell takes testDateWith and the Test date label takes
            // packingAndAccessoryWith.
            int confirmorSignatureWith = itemWith - operatorWith -testDateWith - packingAndAccessoryWith - testResultWith - inspectorSignatureWith;
            int operatorTitleX = tableX;
            int operatorWithX = tableX + operatorWith;
            int testDateTitleX =  tableX + operatorWith+ testDateWith;
            int testDateWithX = tableX + operatorWith + testDateWith + packingAndAccessoryWith;
            int packingAndAccessoryTitleX = tableX + operatorWith + testDateWith + packingAndAccessoryWith + testResultWith;
            // Computed X positions are 30, 150, 270, 400, 520 and 650, each the sum of the widths
            // to its left.
            int packingAndAccessoryWithX = tableX + operatorWith + testDateWith + packingAndAccessoryWith + testResultWith + inspectorSignatureWith;
            // In these 40-unit rows labels use offset 4 and values offset 10 to sit roughly
            // centred.
            DrawAdaptiveString(g, "操作者\nOperator", ffont, new PointF(operatorTitleX, tableY),
                new SizeF(operatorWith, rowDoubleLine), stringFormat, true, 4);
            DrawAdaptiveString(g, Operator, nfont, new PointF(operatorWithX, tableY),
                new SizeF(testDateWith, rowDoubleLine), stringFormat, true, 10);
            DrawAdaptiveString(g, "测试日期\nTest date", ffont, new PointF(testDateTitleX, tableY),
                new SizeF(packingAndAccessoryWith, rowDoubleLine), stringFormat, true, 4);
            DrawAdaptiveString(g, TestDate, nfont, new PointF(testDateWithX, tableY),
                new SizeF(testResultWith, rowDoubleLine), stringFormat, true, 10);
            // This label wraps to more lines in a 130-unit cell, so it uses the smaller offset 2.
            DrawAdaptiveString(g, "包装及附件检查\nPacking and attachment inspection", ffont, new PointF(packingAndAccessoryTitleX, tableY),
                new SizeF(inspectorSignatureWith, rowDoubleLine), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, PackingAndAccessory, nfont, new PointF(packingAndAccessoryWithX, tableY),
                new SizeF(confirmorSignatureWith, rowDoubleLine), stringFormat, true, 10);
            tableY += rowDoubleLine;
            // Same 5-unit separator band as between the other blocks.
            DrawAdaptiveString(g, "", nfont, new PointF(contractNOTitleX, tableY),
                new SizeF(itemWith, rowMultiple - rowVerticalPosi), stringFormat, true);
            tableY += rowMultiple - rowVerticalPosi;
            // The last row reuses the six column positions with normal 33-unit height.
            DrawAdaptiveString(g, "检验结论\nTest conclusion", ffont, new PointF(operatorTitleX, tableY),
                new SizeF(operatorWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, TestResult, nfont, new PointF(operatorWithX, tableY),
                new SizeF(testDateWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "检验员签章\nInspector signature", ffont, new PointF(testDateTitleX, tableY),
                new SizeF(packingAndAccessoryWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, InspectorSignature, nfont, new PointF(testDateWithX, tableY),
                new SizeF(testResultWith, rowNormal), stringFormat, true);
            DrawAdaptiveString(g, "确认人签章\nConfirmor signature", ffont, new PointF(packingAndAccessoryTitleX, tableY),
                new SizeF(inspectorSignatureWith, rowNormal), stringFormat, true, rowVerticalTriPosi);
            DrawAdaptiveString(g, ConfirmorSignature, nfont, new PointF(packingAndAccessoryWithX, tableY),
                new SizeF(confirmorSignatureWith, rowNormal), stringFormat, true);
            // tableY now sits below the table; the footnote is drawn there without a border.
            tableY += rowNormal;
            #endregion

            #region 备注
            // The footnote is left-aligned, in a 767 by 48 box, and the helper shrinks its font if
            // the wrapped English text is too tall.
            stringFormat.Alignment = StringAlignment.Near;
            DrawAdaptiveString(g, "注：表格中mV值皆为串接在仪表电流回路中的250Ω±0.01%精密线绕电阻上的测量值与设定值的偏差。" +
                "\nThe mV values in the table are the measured maximum deviations of 250Ω±0.01% precision wire wound resistors connected in series in the current loop of the instrument.", nfont,
                new PointF(tableX, tableY), new SizeF(itemWith, rowNormal + 15), stringFormat, false);
            #endregion

            #region Seal
            // The seal position is fixed on the page and does not follow tableY, so it stays put
            // when the span table gets more or fewer rows; drawn last, it lies over the cells
            // beneath it.
            if (SealFlag)
            {
                Image imgs = new Bitmap(Resources.seal);
                g.DrawImage(imgs, 500, 880,200,200);
                imgs.Dispose();
            }
            #endregion

            // nfont and ffont are the last fonts created here; earlier nfont instances were
            // disposed as each section replaced them.
            nfont.Dispose();
            ffont.Dispose();
            aPen.Dispose();
            aBrush.Dispose();
        }

        /// <summary>
        /// Prints one copy to the system default printer, picking the first A4 paper size that the
        /// printer reports.
        /// </summary>
        public void Print()
        {
            System.Drawing.Printing.PrintDocument pd = new System.Drawing.Printing.PrintDocument();
            // Without this handler the printed page would be blank.
            pd.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pd_PrintPage);

            //设置纸张大小，这里使用A4纸
            foreach (System.Drawing.Printing.PaperSize paperSize in pd.PrinterSettings.PaperSizes)
            {
                // If the printer reports no A4 size, the loop ends without a match and the
                // document keeps its default paper size.
                if (paperSize.Kind == PaperKind.A4)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            //设置默认打印机使用系统默认打印机
            pd.DefaultPageSettings.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName;
            //纵向打印
            pd.DefaultPageSettings.Landscape = false;
            // Sends the job right away with no dialog; pd_PrintPage runs during this call.
            pd.Print();
        }

        /// <summary>
        /// Same as the parameterless Print except that the job goes to the named printer.
        /// </summary>
        public void Print(string printerName)
        {
            System.Drawing.Printing.PrintDocument pd = new System.Drawing.Printing.PrintDocument();
            pd.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pd_PrintPage);

            //设置纸张大小，这里使用A4纸
            foreach (System.Drawing.Printing.PaperSize paperSize in pd.PrinterSettings.PaperSizes)
            {
                if (paperSize.Kind == PaperKind.A4)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            //设置打印机
            pd.DefaultPageSettings.PrinterSettings.PrinterName = printerName;
            //纵向打印
            pd.DefaultPageSettings.Landscape = false;
            // The printer name is set after the paper sizes were read, so the A4 search ran
            // against the paper list of the printer the document started with.
            pd.Print();
        }

        /// <summary>
        /// Writes the report to a file through the PDF virtual printer named below instead of a
        /// physical printer.
        /// </summary>
        public void Print(string filePath, string fileName)
        {
            System.Drawing.Printing.PrintDocument pd = new System.Drawing.Printing.PrintDocument();
            pd.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pd_PrintPage);

            //使用PDF虚拟打印机输出到文件
            pd.DefaultPageSettings.PrinterSettings.PrinterName = @"Microsoft Print to PDF";

            //设置纸张大小，这里使用A4纸
            foreach (System.Drawing.Printing.PaperSize paperSize in pd.PrinterSettings.PaperSizes)
            {
                if (paperSize.Kind == PaperKind.A4)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            // Path.Combine joins directory and file name; if fileName is itself a rooted path, it
            // replaces filePath.
            pd.PrinterSettings.PrintFileName = Path.Combine(filePath,fileName);
            // With PrintToFile set, the output goes to the PrintFileName path.
            pd.PrinterSettings.PrintToFile = true;
            //纵向打印
            pd.DefaultPageSettings.Landscape = false;
            // Fails if the named PDF printer is not installed on the machine.
            pd.Print();
        }

        /// <summary>
        /// Shows the report in a modal preview window; the preview itself is rendered by raising
        /// PrintPage, so the print offsets apply on screen as well.
        /// </summary>
        public void PrintPreview()
        {
            //初始化打印文档类
            System.Drawing.Printing.PrintDocument pd = new System.Drawing.Printing.PrintDocument();

            //注册打印文档类的PrintPage事件
            pd.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pd_PrintPage);

            //设置纸张大小，这里使用A4纸
            foreach (System.Drawing.Printing.PaperSize paperSize in pd.PrinterSettings.PaperSizes)
            {
                if (paperSize.Kind == PaperKind.A4)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            //设置默认打印机使用系统默认打印机
            pd.DefaultPageSettings.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName;
            //纵向打印
            pd.DefaultPageSettings.Landscape = false;


            //实例化打印预览对话框
            PrintPreviewDialog ppd = new PrintPreviewDialog();

            //加载预览打印文档(如果不设置此项，预览时系统可能会报错)
            ppd.Document = pd;

            //以模式对话框的方式显示
            DialogResult result = ppd.ShowDialog();

            //对话框返回确认时才打印
            if (result == DialogResult.OK)
            {
                // Printing after the preview raises PrintPage again, so Paint runs a second time
                // and reads the properties as they are at that moment.
                pd.Print();
            }
            // Both the dialog and the document are disposed after the dialog closes, whether or
            // not anything was printed.
            ppd.Dispose();
            pd.Dispose();
        }

        /// <summary>
        /// Same as the parameterless PrintPreview except the document targets the named printer.
        /// </summary>
        public void PrintPreview(string printerName)
        {
            //初始化打印文档类
            System.Drawing.Printing.PrintDocument pd = new System.Drawing.Printing.PrintDocument();

            //注册打印文档类的PrintPage事件
            pd.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pd_PrintPage);

            //设置纸张大小，这里使用A4纸
            foreach (System.Drawing.Printing.PaperSize paperSize in pd.PrinterSettings.PaperSizes)
            {
                if (paperSize.Kind == PaperKind.A4)
                {
                    pd.DefaultPageSettings.PaperSize = paperSize;
                    break;
                }
            }

            //设置打印机
            pd.DefaultPageSettings.PrinterSettings.PrinterName = printerName;
            //纵向打印
            pd.DefaultPageSettings.Landscape = false;


            //实例化打印预览对话框
            PrintPreviewDialog ppd = new PrintPreviewDialog();

            //加载预览打印文档(如果不设置此项，预览时系统可能会报错)
            ppd.Document = pd;

            //以模式对话框的方式显示
            DialogResult result = ppd.ShowDialog();

            //对话框返回确认时才打印
            if (result == DialogResult.OK)
            {
                // Prints to the printer named by printerName, once the dialog returns OK.
                pd.Print();
            }
            ppd.Dispose();
            pd.Dispose();
        }

        /// <summary>
        /// 根据文本或字体大小，在指定区域中绘制文本
        /// </summary>
        /// <param name="g">GDI+ 绘图图面</param>
        /// <param name="str">要绘制的文本</param>
        /// <param name="font">文本的字体、字号、样式等</param>
        /// <param name="point">文本在图面中的显示区域的左顶点</param>
        /// <param name="size">文本在图面中的显示区域的宽和高</param>
        /// <param name="sf">一个包含格式信息的StringFormat对象</param>
        /// <param name="drawRectangleFlag">是否绘制矩形标志</param>
        /// <param name="textVerticalPosi">文本的竖直偏移量</param>
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size, StringFormat sf, bool drawRectangleFlag, int textVerticalPosi)
        {
            // Measures with wrapping at the cell width; while the wrapped height exceeds the cell
            // height, the size drops by 0.5 pt and the text is measured again. A 12 pt string
            // measuring 40 tall in a 33-unit cell becomes 11.5, 11 and so on until it fits. The
            // loop has no lower limit of its own.
            SizeF mySize = g.MeasureString(str, font, (int) size.Width);
            while (mySize.Height > size.Height)
            {
                // Builds a new Font each step and reassigns only the local parameter, so the
                // caller's font object keeps its size for the following cells.
                font = new Font(font.FontFamily, font.Size - 0.5f, font.Style);
                mySize = g.MeasureString(str, font, (int) size.Width);
            }
            // The text box is shifted 1 unit right of the border and down by the given offset but
            // keeps the full cell size; the fit check above used the full height and ignores the
            // offset.
            var layoutRectangle = new RectangleF(new PointF(point.X + 1, point.Y + textVerticalPosi), size);
            if (drawRectangleFlag)
            {
                Brush aBrush = new SolidBrush(Color.Black);
                Pen aPen = new Pen(aBrush, 1);
                //  绘制单元格的四周边线
                g.DrawRectangle(aPen, (int)point.X, (int)point.Y, size.Width, size.Height);
                aPen.Dispose();
                aBrush.Dispose();
            }
            // Text is drawn after the border so the border never covers it.
            g.DrawString(str, font, Brushes.Black, layoutRectangle, sf);
        }

        /// <summary>
        /// Same as the overload above with the vertical text offset fixed at 7, which is what every
        /// single-line table cell and the title block use.
        /// </summary>
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size, StringFormat sf, bool drawRectangleFlag)
        {
            SizeF mySize = g.MeasureString(str, font, (int) size.Width);
            while (mySize.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5f, font.Style);
                mySize = g.MeasureString(str, font, (int) size.Width);
            }
            // The 7 here matches rowVerticalPosi in Paint.
            var layoutRectangle = new RectangleF(new PointF(point.X + 1, point.Y + 7), size);
            if (drawRectangleFlag)
            {
                Brush aBrush = new SolidBrush(Color.Black);
                Pen aPen = new Pen(aBrush, 1);
                //  绘制单元格的四周边线
                g.DrawRectangle(aPen, (int)point.X, (int)point.Y, size.Width, size.Height);
                aPen.Dispose();
                aBrush.Dispose();
            }
            g.DrawString(str, font, Brushes.Black, layoutRectangle, sf);
        }

        /// <summary>
        /// Draws no border and places the text 2 units right and 2 units down from the cell corner.
        /// </summary>
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size,
            StringFormat sf)
        {
            SizeF mySize = g.MeasureString(str, font, (int) size.Width);
            while (mySize.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5f, font.Style);
                mySize = g.MeasureString(str, font, (int) size.Width);
            }
            var layoutRectangle = new RectangleF(new PointF(point.X + 2, point.Y + 2), size);
            g.DrawString(str, font, Brushes.Black, layoutRectangle, sf);
        }

        /// <summary>
        /// Also borderless, and with no StringFormat the text uses the default top-left alignment
        /// while still wrapping inside the rectangle.
        /// </summary>
        private void DrawAdaptiveString(Graphics g, string str, Font font, PointF point, SizeF size)
        {
            SizeF mySize = g.MeasureString(str, font, (int)size.Width);
            while (mySize.Height > size.Height)
            {
                font = new Font(font.FontFamily, font.Size - 0.5f, font.Style);
                mySize = g.MeasureString(str, font, (int)size.Width);
            }
            var layoutRectangle = new RectangleF(new PointF(point.X + 2, point.Y + 2), size);
            g.DrawString(str, font, Brushes.Black, layoutRectangle);
        }
    }
}
