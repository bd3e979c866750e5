/*
 * Builds a DevExpress receipt for one student on custom roll paper. InitializeComponent lays out
 * the header, detail and footer bands with fixed text. The constructor then fills the data labels
 * and the Code128 barcode from its string arguments. Sizes are in tenths of a millimetre at 254
 * Dpi, laid out right to left.
 */
using DevExpress.XtraReports.UI;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;

namespace OBDAREN
{
    public class XtraReport2 : DevExpress.XtraReports.UI.XtraReport
    {
        private IContainer components;
        private TopMarginBand TopMargin;
        private BottomMarginBand BottomMargin;
        private DetailBand Detail;
        private ReportHeaderBand ReportHeader;
        private XRLabel xrLabel1;
        private PageFooterBand PageFooter;
        private XRLabel re_dep;
        private XRLabel re_student_name;
        private XRLabel re_student_id;
        private XRLabel re_username;
        private XRLabel xrLabel4;
        private XRLabel re_date;
        private XRLabel xrLabel6;
        private DevExpress.Utils.Taskbar.TaskbarAssistant taskbarAssistant1;
        private XRLabel xrLabel7;
        private XRLabel xrLabel9;
        private XRLabel xrLabel2;
        private XRBarCode xrBarCode1;
        private XRLabel re_channel_name;
        private XRLabel xrLabel3;
        private XRLabel xrLabel5;
        private XRPictureBox xrPictureBox1;

        public XtraReport2(string student_id, string student_name, string department,
            string date, string user_name, string req_amount, string channal_name)
        {
            // Must run first: the labels assigned below are created inside InitializeComponent, so
            // touching them earlier throws NullReferenceException.
            InitializeComponent();


            // The barcode gets the bare id, while re_student_id gets it after an Arabic prefix.
            xrBarCode1.Text = student_id;

            re_student_id.Text = "رقم الطالب : " + student_id;
            re_student_name.Text = "الاسم : " + student_name;
            re_dep.Text = department;

            re_username.Text = user_name;

            // re_date sits in PageFooter, not Detail, so it prints at the footer position.
            re_date.Text = date;
            // The amount follows the channel on its line.
            re_channel_name.Text = channal_name + "  " + req_amount;

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates every band and control between BeginInit and EndInit. In tenths of a millimetre,
        /// PageWidth 887 and PageHeight 1050 give 88.7 by 105 mm, and Margins(23, 21, 18, 50) are
        /// left, right, top and bottom.
        /// </summary>
        private void InitializeComponent()
        {
            DevExpress.XtraPrinting.BarCode.Code128Generator code128Generator1 = new DevExpress.XtraPrinting.BarCode.Code128Generator();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(XtraReport2));
            TopMargin = new TopMarginBand();
            BottomMargin = new BottomMarginBand();
            Detail = new DetailBand();
            re_channel_name = new XRLabel();
            xrBarCode1 = new XRBarCode();
            xrLabel6 = new XRLabel();
            re_username = new XRLabel();
            xrLabel4 = new XRLabel();
            re_dep = new XRLabel();
            re_student_name = new XRLabel();
            re_student_id = new XRLabel();
            re_date = new XRLabel();
            ReportHeader = new ReportHeaderBand();
            xrPictureBox1 = new XRPictureBox();
            xrLabel3 = new XRLabel();
            xrLabel9 = new XRLabel();
            xrLabel1 = new XRLabel();
            PageFooter = new PageFooterBand();
            xrLabel5 = new XRLabel();
            xrLabel2 = new XRLabel();
            xrLabel7 = new XRLabel();
            taskbarAssistant1 = new DevExpress.Utils.Taskbar.TaskbarAssistant();
            ((ISupportInitialize)this).BeginInit();
            // 
            // TopMargin
            // 
            TopMargin.Dpi = 254F;
            TopMargin.HeightF = 18F;
            TopMargin.Name = "TopMargin";
            // 
            // BottomMargin
            // 
            BottomMargin.Dpi = 254F;
            BottomMargin.HeightF = 50F;
            BottomMargin.Name = "BottomMargin";
            // 
            // Detail
            // 
            Detail.Controls.AddRange(new XRControl[] {
                re_channel_name,
                xrBarCode1,
                xrLabel6,
                re_username,
                xrLabel4,
                re_dep,
                re_student_name,
                re_student_id});
            Detail.Dpi = 254F;
            Detail.HeightF = 1297.942F;
            Detail.HierarchyPrintOptions.Indent = 50.8F;
            Detail.Name = "Detail";
            // 
            // re_channel_name
            // 
            re_channel_name.Borders = DevExpress.XtraPrinting.BorderSide.All;
            re_channel_name.BorderWidth = 3F;
            re_channel_name.Dpi = 254F;
            re_channel_name.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            re_channel_name.LocationFloat = new DevExpress.Utils.PointFloat(75.56692F, 533.4213F);
            re_channel_name.Multiline = true;
            re_channel_name.Name = "re_channel_name";
            re_channel_name.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_channel_name.SizeF = new SizeF(706.3835F, 145.011F);
            re_channel_name.StylePriority.UseBorders = false;
            re_channel_name.StylePriority.UseBorderWidth = false;
            re_channel_name.StylePriority.UseFont = false;
            re_channel_name.StylePriority.UseTextAlignment = false;
            re_channel_name.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // xrBarCode1
            // 
            xrBarCode1.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;
            xrBarCode1.AutoModule = true;
            xrBarCode1.BorderWidth = 1F;
            xrBarCode1.Dpi = 254F;
            xrBarCode1.LocationFloat = new DevExpress.Utils.PointFloat(100.9669F, 25.00002F);
            xrBarCode1.Module = 5F;
            xrBarCode1.Name = "xrBarCode1";
            xrBarCode1.Padding = new DevExpress.XtraPrinting.PaddingInfo(26, 26, 0, 0, 254F);
            xrBarCode1.SizeF = new SizeF(668.14F, 156.9091F);
            xrBarCode1.StylePriority.UseBorderWidth = false;
            xrBarCode1.StylePriority.UseTextAlignment = false;
            xrBarCode1.Symbology = code128Generator1;
            xrBarCode1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;
            // 
            // xrLabel6
            // 
            xrLabel6.Dpi = 254F;
            xrLabel6.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel6.LocationFloat = new DevExpress.Utils.PointFloat(482.5832F, 1074.51F);
            xrLabel6.Multiline = true;
            xrLabel6.Name = "xrLabel6";
            xrLabel6.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel6.SizeF = new SizeF(298.0168F, 75.35339F);
            xrLabel6.StylePriority.UseFont = false;
            xrLabel6.StylePriority.UseTextAlignment = false;
            xrLabel6.Text = "التوقيع";
            xrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
            // 
            // re_username
            // 
            re_username.Dpi = 254F;
            re_username.Font = new Font("Cairo", 10.2F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            re_username.LocationFloat = new DevExpress.Utils.PointFloat(61.2501F, 923.842F);
            re_username.Multiline = true;
            re_username.Name = "re_username";
            re_username.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_username.SizeF = new SizeF(407.783F, 140.97F);
            re_username.StylePriority.UseFont = false;
            re_username.StylePriority.UseTextAlignment = false;
            re_username.Text = "سامر خالد يوسف";
            re_username.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft;
            // 
            // xrLabel4
            // 
            xrLabel4.Dpi = 254F;
            xrLabel4.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel4.LocationFloat = new DevExpress.Utils.PointFloat(495.2832F, 923.842F);
            xrLabel4.Multiline = true;
            xrLabel4.Name = "xrLabel4";
            xrLabel4.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel4.SizeF = new SizeF(285.3167F, 75.35327F);
            xrLabel4.StylePriority.UseFont = false;
            xrLabel4.StylePriority.UseTextAlignment = false;
            xrLabel4.Text = "المستخدم";
            xrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleJustify;
            // 
            // re_dep
            // 
            re_dep.Borders = DevExpress.XtraPrinting.BorderSide.All;
            re_dep.BorderWidth = 2F;
            re_dep.Dpi = 254F;
            re_dep.Font = new Font("Cairo", 11.78182F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            re_dep.LocationFloat = new DevExpress.Utils.PointFloat(74.30019F, 694.0956F);
            re_dep.Multiline = true;
            re_dep.Name = "re_dep";
            re_dep.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_dep.SizeF = new SizeF(706.3835F, 193.3094F);
            re_dep.StylePriority.UseBorders = false;
            re_dep.StylePriority.UseBorderWidth = false;
            re_dep.StylePriority.UseFont = false;
            re_dep.StylePriority.UseTextAlignment = false;
            re_dep.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // re_student_name
            // 
            re_student_name.Borders = DevExpress.XtraPrinting.BorderSide.All;
            re_student_name.BorderWidth = 1F;
            re_student_name.Dpi = 254F;
            re_student_name.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            re_student_name.LocationFloat = new DevExpress.Utils.PointFloat(74.30019F, 367.1667F);
            re_student_name.Multiline = true;
            re_student_name.Name = "re_student_name";
            re_student_name.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_student_name.SizeF = new SizeF(706.3835F, 147.32F);
            re_student_name.StylePriority.UseBorders = false;
            re_student_name.StylePriority.UseBorderWidth = false;
            re_student_name.StylePriority.UseFont = false;
            re_student_name.StylePriority.UseTextAlignment = false;
            re_student_name.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // re_student_id
            // 
            re_student_id.Dpi = 254F;
            re_student_id.Font = new Font("Cairo", 13.74545F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            re_student_id.LocationFloat = new DevExpress.Utils.PointFloat(74.30019F, 227.4667F);
            re_student_id.Multiline = true;
            re_student_id.Name = "re_student_id";
            re_student_id.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_student_id.SizeF = new SizeF(706.3835F, 119.8033F);
            re_student_id.StylePriority.UseFont = false;
            re_student_id.StylePriority.UseTextAlignment = false;
            re_student_id.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // re_date
            // 
            re_date.Dpi = 254F;
            re_date.Font = new Font("Cairo", 11.78182F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            re_date.LocationFloat = new DevExpress.Utils.PointFloat(43.27121F, 679.436F);
            re_date.Multiline = true;
            re_date.Name = "re_date";
            re_date.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            re_date.SizeF = new SizeF(748.9582F, 82.28052F);
            re_date.StylePriority.UseFont = false;
            re_date.StylePriority.UseTextAlignment = false;
            re_date.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // ReportHeader
            // 
            ReportHeader.Controls.AddRange(new XRControl[] {
                xrPictureBox1,
                xrLabel3,
                xrLabel9,
                xrLabel1});
            ReportHeader.Dpi = 254F;
            ReportHeader.HeightF = 276.0787F;
            ReportHeader.Name = "ReportHeader";
            // 
            // xrPictureBox1
            // 
            xrPictureBox1.Dpi = 254F;
            xrPictureBox1.ImageSource = new DevExpress.XtraPrinting.Drawing.ImageSource("img", resources.GetString("xrPictureBox1.ImageSource"));
            xrPictureBox1.LocationFloat = new DevExpress.Utils.PointFloat(25.00002F, 13.45457F);
            xrPictureBox1.Name = "xrPictureBox1";
            xrPictureBox1.SizeF = new SizeF(203.8883F, 130.8754F);
            xrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage;
            // 
            // xrLabel3
            // 
            xrLabel3.Dpi = 254F;
            xrLabel3.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel3.LocationFloat = new DevExpress.Utils.PointFloat(228.8884F, 103.6128F);
            xrLabel3.Multiline = true;
            xrLabel3.Name = "xrLabel3";
            xrLabel3.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel3.SizeF = new SizeF(575.3486F, 75.35337F);
            xrLabel3.StylePriority.UseFont = false;
            xrLabel3.StylePriority.UseTextAlignment = false;
            xrLabel3.Text = "#13 عام من العطاء";
            xrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // xrLabel9
            // 
            xrLabel9.Dpi = 254F;
            xrLabel9.Font = new Font("Cairo", 10.8F, FontStyle.Bold | FontStyle.Underline, GraphicsUnit.Point, ((byte)(0)));
            xrLabel9.LocationFloat = new DevExpress.Utils.PointFloat(43.2715F, 195.1299F);
            xrLabel9.Multiline = true;
            xrLabel9.Name = "xrLabel9";
            xrLabel9.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel9.SizeF = new SizeF(774.7286F, 69.80336F);
            xrLabel9.StylePriority.UseFont = false;
            xrLabel9.StylePriority.UseTextAlignment = false;
            xrLabel9.Text = "الوصل صالح لليوم الحالي فقط.";
            xrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;
            // 
            // xrLabel1
            // 
            xrLabel1.Dpi = 254F;
            xrLabel1.Font = new Font("Cairo", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel1.LocationFloat = new DevExpress.Utils.PointFloat(269.9899F, 13.45457F);
            xrLabel1.Multiline = true;
            xrLabel1.Name = "xrLabel1";
            xrLabel1.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel1.SizeF = new SizeF(522.2396F, 75.35336F);
            xrLabel1.StylePriority.UseFont = false;
            xrLabel1.StylePriority.UseTextAlignment = false;
            xrLabel1.Text = "معهد النموذج";
            xrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // PageFooter
            // 
            PageFooter.Controls.AddRange(new XRControl[] {
                xrLabel5,
                re_date,
                xrLabel2,
                xrLabel7});
            PageFooter.Dpi = 254F;
            PageFooter.HeightF = 934.1099F;
            PageFooter.Name = "PageFooter";
            // 
            // xrLabel5
            // 
            xrLabel5.Dpi = 254F;
            xrLabel5.Font = new Font("Cairo", 9.818181F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel5.LocationFloat = new DevExpress.Utils.PointFloat(15.00007F, 777.8802F);
            xrLabel5.Multiline = true;
            xrLabel5.Name = "xrLabel5";
            xrLabel5.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel5.SizeF = new SizeF(802.9999F, 131.2298F);
            xrLabel5.StylePriority.UseFont = false;
            xrLabel5.StylePriority.UseTextAlignment = false;
            xrLabel5.Text = "المركز #الاول و شهادة #التمييز على الجامعات و الكليات الاهليه حسب التصنيف الوطني IRU";
            xrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            // 
            // xrLabel2
            // 
            xrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.All;
            xrLabel2.Dpi = 254F;
            xrLabel2.Font = new Font("Cairo Light", 10.2F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            xrLabel2.LocationFloat = new DevExpress.Utils.PointFloat(15.00007F, 111.9093F);
            xrLabel2.Multiline = true;
            xrLabel2.Name = "xrLabel2";
            xrLabel2.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 5, 0, 254F);
            xrLabel2.SizeF = new SizeF(802.9999F, 550.8339F);
            xrLabel2.StylePriority.UseBorders = false;
            xrLabel2.StylePriority.UseFont = false;
            xrLabel2.StylePriority.UsePadding = false;
            xrLabel2.StylePriority.UseTextAlignment = false;
            xrLabel2.Text = "_ _ _ _ _ _ _ _";
            xrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter;
            // 
            // xrLabel7
            // 
            xrLabel7.Dpi = 254F;
            xrLabel7.Font = new Font("Cairo", 11.78182F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            xrLabel7.LocationFloat = new DevExpress.Utils.PointFloat(43.27121F, 10.18331F);
            xrLabel7.Multiline = true;
            xrLabel7.Name = "xrLabel7";
            xrLabel7.Padding = new DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F);
            xrLabel7.SizeF = new SizeF(748.9581F, 75.35332F);
            xrLabel7.StylePriority.UseFont = false;
            xrLabel7.StylePriority.UseTextAlignment = false;
            xrLabel7.Text = "مصادقة مسؤول التسجيل";
            xrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter;
            // 
            // XtraReport2
            // 
            Bands.AddRange(new Band[] {
                TopMargin,
                BottomMargin,
                Detail,
                ReportHeader,
                PageFooter});
            Dpi = 254F;
            Font = new Font("Arial", 9.75F);
            Margins = new System.Drawing.Printing.Margins(23, 21, 18, 50);
            PageHeight = 1050;
            PageWidth = 887;
            PaperKind = System.Drawing.Printing.PaperKind.Custom;
            ReportUnit = ReportUnit.TenthsOfAMillimeter;
            RightToLeft = DevExpress.XtraReports.UI.RightToLeft.Yes;
            RollPaper = true;
            SnapGridSize = 25F;
            Version = "20.1";
            ((ISupportInitialize)this).EndInit();
        }
    }
}
