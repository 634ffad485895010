/*
 * Hosts one coMain control beside four button groups; each button's Click handler calls one
 * parameterless method on that control, so the form keeps no state beyond its control fields. The
 * constructor attaches the empty Load handler and then calls InitializeComponent, which creates
 * every control, sets coMain's starting properties and wires all Click handlers. Dispose releases
 * the components container before the base class.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using jalleFen;

namespace COMMAND;

public class Form1 : Form
{
    private IContainer components;

    internal Button Button1;
    internal Button Button2;
    internal coMain CoMain1;
    internal Button Button3;
    internal Button Button4;
    internal GroupBox GroupBox1;
    internal GroupBox GroupBox2;
    internal Button Button5;
    internal Button Button6;
    internal Button Button7;
    internal Button Button8;
    internal Button Button9;
    internal Button Button10;
    internal GroupBox GroupBox3;
    internal Button Button11;
    internal Button Button12;
    internal Button Button13;
    internal GroupBox GroupBox4;
    internal Label Label1;
    internal Button Button14;
    internal Button Button15;

    public Form1()
    {
        // Attaching Load before InitializeComponent is harmless, since Load is raised only when
        // the form is first shown.
        Load += Form1_Load;
        InitializeComponent();
    }

    private void Button1_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_ZOOM_ALL();
    }

    private void Button2_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_ZOOM_UP();
    }

    private void Button3_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_ZOOM_DN();
    }

    private void Button4_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_ZOOM_P();
    }

    private void Button5_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_LINE();
    }

    private void Button6_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_ELLIPSE();
    }

    private void Form1_Load(object sender, EventArgs e)
    {
    }

    private void Button7_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_YAZI();
    }

    private void Button8_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_F_LINE();
    }

    private void Button9_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_IMAGE();
    }

    private void Button10_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_SUNAP();
    }

    private void Button11_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_SETUP();
    }

    private void Button12_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_PAPER_SIZE();
    }

    private void Button13_Click(object sender, EventArgs e)
    {
        CoMain1.COMMAND_PRINT();
    }

    private void Button14_Click(object sender, EventArgs e)
    {
        // Label1 in this group asks the user to select an element first; this handler makes no
        // selection check of its own.
        CoMain1.COMMAND_DEL();
    }

    private void Button15_Click(object sender, EventArgs e)
    {
        CoMain1.CLR_MEM();
    }

    [DebuggerNonUserCode]
    protected override void Dispose(bool disposing)
    {
        try
        {
            // InitializeComponent never assigns components, so it stays null here and only
            // base.Dispose runs.
            if (disposing && components != null)
            {
                components.Dispose();
            }
        }
        finally
        {
            // The finally block still disposes the form if components.Dispose throws.
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Layout is suspended while properties are set. GroupBox4 alone gets PerformLayout, because it
    /// holds the AutoSize label.
    /// </summary>
    [DebuggerStepThrough]
    private void InitializeComponent()
    {
        Button1 = new Button();
        Button2 = new Button();
        CoMain1 = new coMain();
        Button3 = new Button();
        Button4 = new Button();
        GroupBox1 = new GroupBox();
        GroupBox2 = new GroupBox();
        Button10 = new Button();
        Button9 = new Button();
        Button8 = new Button();
        Button7 = new Button();
        Button6 = new Button();
        Button5 = new Button();
        GroupBox3 = new GroupBox();
        Button13 = new Button();
        Button12 = new Button();
        Button11 = new Button();
        GroupBox4 = new GroupBox();
        Button15 = new Button();
        Label1 = new Label();
        Button14 = new Button();
        GroupBox1.SuspendLayout();
        GroupBox2.SuspendLayout();
        GroupBox3.SuspendLayout();
        GroupBox4.SuspendLayout();
        SuspendLayout();
        Button1.Location = new Point(4, 20);
        Button1.Name = "Button1";
        Button1.Size = new Size(79, 24);
        Button1.TabIndex = 1;
        Button1.Text = "全表示";
        Button1.UseVisualStyleBackColor = true;
        Button1.Click += Button1_Click;
        Button2.Location = new Point(6, 50);
        Button2.Name = "Button2";
        Button2.Size = new Size(77, 23);
        Button2.TabIndex = 2;
        Button2.Text = "拡大";
        Button2.UseVisualStyleBackColor = true;
        Button2.Click += Button2_Click;
        CoMain1.BorderStyle = BorderStyle.FixedSingle;
        CoMain1.E_FILL = false;
        CoMain1.GRID_SHOW = false;
        CoMain1.GRID_SNAP = false;
        CoMain1.GRID_WH = 5f;
        CoMain1.H_YAZI = 5f;
        CoMain1.LINE_COLOR = Color.Black;
        CoMain1.LINE_WIDTH = 0f;
        CoMain1.Location = new Point(5, 12);
        CoMain1.Name = "CoMain1";
        CoMain1.NURI_COLOR = Color.Blue;
        CoMain1.P_L_TYPE = 0;
        CoMain1.SH_YAZI = 8f;
        CoMain1.Size = new Size(675, 471);
        CoMain1.SL_YAZI = 8f;
        CoMain1.TabIndex = 3;
        Button3.Location = new Point(6, 79);
        Button3.Name = "Button3";
        Button3.Size = new Size(77, 24);
        Button3.TabIndex = 4;
        Button3.Text = "縮小";
        Button3.UseVisualStyleBackColor = true;
        Button3.Click += Button3_Click;
        Button4.Location = new Point(6, 109);
        Button4.Name = "Button4";
        Button4.Size = new Size(77, 25);
        Button4.TabIndex = 5;
        Button4.Text = "部分拡大";
        Button4.UseVisualStyleBackColor = true;
        Button4.Click += Button4_Click;
        GroupBox1.Controls.Add(Button4);
        GroupBox1.Controls.Add(Button1);
        GroupBox1.Controls.Add(Button3);
        GroupBox1.Controls.Add(Button2);
        GroupBox1.Location = new Point(686, 12);
        GroupBox1.Name = "GroupBox1";
        GroupBox1.Size = new Size(95, 149);
        GroupBox1.TabIndex = 6;
        GroupBox1.TabStop = false;
        GroupBox1.Text = "画面操作";
        GroupBox2.Controls.Add(Button10);
        GroupBox2.Controls.Add(Button9);
        GroupBox2.Controls.Add(Button8);
        GroupBox2.Controls.Add(Button7);
        GroupBox2.Controls.Add(Button6);
        GroupBox2.Controls.Add(Button5);
        GroupBox2.Location = new Point(791, 11);
        GroupBox2.Name = "GroupBox2";
        GroupBox2.Size = new Size(101, 210);
        GroupBox2.TabIndex = 7;
        GroupBox2.TabStop = false;
        GroupBox2.Text = "図形挿入";
        Button10.Location = new Point(6, 171);
        Button10.Name = "Button10";
        Button10.Size = new Size(79, 24);
        Button10.TabIndex = 7;
        Button10.Text = "スナップショット";
        Button10.UseVisualStyleBackColor = true;
        Button10.Click += Button10_Click;
        Button9.Location = new Point(6, 141);
        Button9.Name = "Button9";
        Button9.Size = new Size(79, 24);
        Button9.TabIndex = 6;
        Button9.Text = "画像挿入";
        Button9.UseVisualStyleBackColor = true;
        Button9.Click += Button9_Click;
        Button8.Location = new Point(6, 111);
        Button8.Name = "Button8";
        Button8.Size = new Size(79, 24);
        Button8.TabIndex = 5;
        Button8.Text = "自由線";
        Button8.UseVisualStyleBackColor = true;
        Button8.Click += Button8_Click;
        Button7.Location = new Point(6, 81);
        Button7.Name = "Button7";
        Button7.Size = new Size(79, 24);
        Button7.TabIndex = 4;
        Button7.Text = "矢印";
        Button7.UseVisualStyleBackColor = true;
        Button7.Click += Button7_Click;
        Button6.Location = new Point(6, 51);
        Button6.Name = "Button6";
        Button6.Size = new Size(79, 24);
        Button6.TabIndex = 3;
        Button6.Text = "楕円";
        Button6.UseVisualStyleBackColor = true;
        Button6.Click += Button6_Click;
        Button5.Location = new Point(6, 21);
        Button5.Name = "Button5";
        Button5.Size = new Size(79, 24);
        Button5.TabIndex = 2;
        Button5.Text = "線";
        Button5.UseVisualStyleBackColor = true;
        Button5.Click += Button5_Click;
        GroupBox3.Controls.Add(Button13);
        GroupBox3.Controls.Add(Button12);
        GroupBox3.Controls.Add(Button11);
        GroupBox3.Location = new Point(689, 171);
        GroupBox3.Name = "GroupBox3";
        GroupBox3.Size = new Size(91, 132);
        GroupBox3.TabIndex = 8;
        GroupBox3.TabStop = false;
        GroupBox3.Text = "設定・印刷";
        Button13.Location = new Point(6, 78);
        Button13.Name = "Button13";
        Button13.Size = new Size(79, 24);
        Button13.TabIndex = 10;
        Button13.Text = "印刷";
        Button13.UseVisualStyleBackColor = true;
        Button13.Click += Button13_Click;
        Button12.Location = new Point(6, 48);
        Button12.Name = "Button12";
        Button12.Size = new Size(79, 24);
        Button12.TabIndex = 9;
        Button12.Text = "用紙設定";
        Button12.UseVisualStyleBackColor = true;
        Button12.Click += Button12_Click;
        Button11.Location = new Point(6, 18);
        Button11.Name = "Button11";
        Button11.Size = new Size(79, 24);
        Button11.TabIndex = 8;
        Button11.Text = "設定";
        Button11.UseVisualStyleBackColor = true;
        Button11.Click += Button11_Click;
        GroupBox4.Controls.Add(Button15);
        GroupBox4.Controls.Add(Label1);
        GroupBox4.Controls.Add(Button14);
        GroupBox4.Location = new Point(693, 315);
        GroupBox4.Name = "GroupBox4";
        GroupBox4.Size = new Size(183, 125);
        GroupBox4.TabIndex = 9;
        GroupBox4.TabStop = false;
        GroupBox4.Text = "削除・メモリ関係";
        Button15.Location = new Point(54, 80);
        Button15.Name = "Button15";
        Button15.Size = new Size(84, 24);
        Button15.TabIndex = 13;
        Button15.Text = "メモリクリア";
        Button15.UseVisualStyleBackColor = true;
        Button15.Click += Button15_Click;
        Label1.AutoSize = true;
        Label1.Location = new Point(13, 23);
        Label1.Name = "Label1";
        Label1.Size = new Size(169, 12);
        Label1.TabIndex = 12;
        Label1.Text = "要素を選択してから押してください。";
        Button14.Location = new Point(54, 38);
        Button14.Name = "Button14";
        Button14.Size = new Size(84, 24);
        Button14.TabIndex = 11;
        Button14.Text = "削除";
        Button14.UseVisualStyleBackColor = true;
        Button14.Click += Button14_Click;
        AutoScaleDimensions = new SizeF(6f, 12f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(903, 519);
        Controls.Add(GroupBox4);
        Controls.Add(GroupBox3);
        Controls.Add(GroupBox2);
        Controls.Add(GroupBox1);
        Controls.Add(CoMain1);
        Name = "Form1";
        Text = "Form1";
        GroupBox1.ResumeLayout(false);
        GroupBox2.ResumeLayout(false);
        GroupBox3.ResumeLayout(false);
        GroupBox4.ResumeLayout(false);
        GroupBox4.PerformLayout();
        ResumeLayout(false);
    }
}
