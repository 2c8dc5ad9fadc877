/*
 * Builds the main window of a forum overview, where four tab pages each hold a column of forum
 * labels on the left and a scrolling panel of ten post tiles on the right. Clicking a forum label
 * loads posts 0 to 9 of that forum through Logik.Daten.Verwalten.Beitrag_Laden and copies each
 * title and link into the matching tile on the same page. Because of this, all forums on one page
 * share and overwrite the same ten tiles. Each page's Paint handler reloads the settings and shows
 * or hides its labels by position in the Foren flag list, so positions 0 to 15 are tied to
 * specific labels. The menu exits the application, opens the options and info dialogs, or calls
 * Themen_laden, and loading the form creates a folder under the user's personal folder.
 */
using System;
using System.Drawing;
using System.IO;
using System.ComponentModel;
using System.Windows.Forms;
using GUI.Steuerelemente;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for Haubtfentser_form.
	/// </summary>
	public class Haubtfentser_form : System.Windows.Forms.Form
	{

// Dieser komplette Block ist die mit dem Forms-Designer
// verwaltete Code.
#region Code aus dem Designer

private System.Windows.Forms.Label WindowsForms_lab;
/// <summary>
/// Each Tread_steuer field is one post tile, and its prefix tells which page's panel holds it:
/// intüber tiles sit in panel1 on Internes_tab, entüber in panel2 on Entwicklung, proüber in panel3
/// on Programme_tab and gemüber in panel4 on Gemeinschaft_tab. The numbers 1 to 10 give the
/// top-to-bottom order, in 50-pixel steps. The click handlers write post index n into tile n+1.
/// </summary>
private GUI.Steuerelemente.Tread_steuer proüber8;
private GUI.Steuerelemente.Tread_steuer intüber5;
/// <summary>
/// Container passed to the ToolTip constructor, which adds the tooltip to it, so the tooltip
/// belongs to this container rather than to any single label.
/// </summary>
private System.ComponentModel.IContainer components;
private GUI.Steuerelemente.Tread_steuer entüber3;
private GUI.Steuerelemente.Tread_steuer entüber2;
private GUI.Steuerelemente.Tread_steuer entüber1;
private GUI.Steuerelemente.Tread_steuer entüber7;
private GUI.Steuerelemente.Tread_steuer entüber6;
private GUI.Steuerelemente.Tread_steuer entüber5;
private GUI.Steuerelemente.Tread_steuer entüber4;
private GUI.Steuerelemente.Tread_steuer entüber9;
private GUI.Steuerelemente.Tread_steuer entüber8;
private GUI.Steuerelemente.Tread_steuer gemüber3;
private GUI.Steuerelemente.Tread_steuer gemüber2;
private GUI.Steuerelemente.Tread_steuer gemüber1;

private GUI.Steuerelemente.Tread_steuer gemüber7;
private GUI.Steuerelemente.Tread_steuer gemüber6;
private GUI.Steuerelemente.Tread_steuer gemüber5;
private GUI.Steuerelemente.Tread_steuer gemüber4;
private GUI.Steuerelemente.Tread_steuer intüber9;
private GUI.Steuerelemente.Tread_steuer intüber8;
private GUI.Steuerelemente.Tread_steuer intüber7;
private GUI.Steuerelemente.Tread_steuer intüber6;

/// <summary>
/// One tooltip component serves every forum label; each label gets its description text through
/// SetToolTip in InitializeComponent, and a control without such a call shows no tooltip.
/// </summary>
private System.Windows.Forms.ToolTip toolTip1;
private GUI.Steuerelemente.Tread_steuer intüber4;
private GUI.Steuerelemente.Tread_steuer intüber3;
private GUI.Steuerelemente.Tread_steuer intüber2;
private GUI.Steuerelemente.Tread_steuer intüber1;
/// <summary>
/// Forum labels are placed at fixed Locations and are never reflowed, so hiding one in a Paint
/// handler leaves an empty gap where it stood.
/// </summary>
private System.Windows.Forms.Label Enterprise_lab;
private System.Windows.Forms.Label label1;
/// <summary>
/// Menu bar assigned to the form's Menu property: Datei holds Beenden, Einstellungen holds Optionen
/// and Abrufen, and Hilfe holds Info. Each submenu's Index gives its order within its parent.
/// </summary>
private System.Windows.Forms.MainMenu mainMenu1;
private GUI.Steuerelemente.Tread_steuer gemüber10;
private System.Windows.Forms.Label Adonet_lab;
/// <summary>
/// Second page of Übersicht (TabIndex 1); it holds panel2 with the entüber tiles and the seven
/// development forum labels whose visibility comes from Foren[2] to Foren[8].
/// </summary>
private System.Windows.Forms.TabPage Entwicklung;
private GUI.Steuerelemente.Tread_steuer proüber7;
private System.Windows.Forms.Label ASPNET_lab;
private System.Windows.Forms.Label Werkzeuge_lab;
private System.Windows.Forms.Label Sonstiges_lab;
/// <summary>
/// Opens the options dialog; see Optionen_menClick.
/// </summary>
private System.Windows.Forms.MenuItem Optionen_men;
private GUI.Steuerelemente.Tread_steuer proüber9;
private GUI.Steuerelemente.Tread_steuer intüber10;
/// <summary>
/// Each tile panel has AutoScroll on because its ten 50-pixel tiles reach below its height. For
/// example, proüber10 ends at y=510 inside this 300-pixel panel, so a scrollbar appears.
/// </summary>
private System.Windows.Forms.Panel panel3;
private System.Windows.Forms.Panel panel2;
private GUI.Steuerelemente.Tread_steuer entüber10;
/// <summary>
/// Ends the whole application through Application.Exit; see Beenden_menClick.
/// </summary>
private System.Windows.Forms.MenuItem Beenden_men;
private System.Windows.Forms.Label Frameworks_lab;
private System.Windows.Forms.TabPage Internes_tab;
private System.Windows.Forms.TabPage Programme_tab;
private System.Windows.Forms.Label Sicherheit_lab;
private System.Windows.Forms.MenuItem menuItem3;
private System.Windows.Forms.MenuItem menuItem2;
private System.Windows.Forms.MenuItem menuItem1;
private System.Windows.Forms.TabPage Gemeinschaft_tab;
/// <summary>
/// The Abrufen entry under Einstellungen; its handler calls Themen_laden.
/// </summary>
private System.Windows.Forms.MenuItem menuItem4;
/// <summary>
/// Label for the forum key ".NET Komponentensammlung"; it is shown only while Foren[15] is true,
/// and clicking it fills the gemüber tiles.
/// </summary>
private System.Windows.Forms.Label Kompsam;
private System.Windows.Forms.Label Wünsche_lab;
private System.Windows.Forms.Label Projekte_lab;
private Tread_steuer proüber10;
/// <summary>
/// Tab control holding the four pages in the order Internes, Entwicklung, Programme and
/// Gemeinschaft, starting on index 0. Placed at y=30 with height 410, it ends at y=440 inside the
/// 453-pixel client area.
/// </summary>
private System.Windows.Forms.TabControl Übersicht;
/// <summary>
/// Shows the info dialog; see Info_menClick.
/// </summary>
private System.Windows.Forms.MenuItem Info_men;
/// <summary>
/// The Text shown is "C# " with a trailing space, but the click handler asks Beitrag_Laden for
/// "C#". The forum is selected by the string in the handler, not by the label Text.
/// </summary>
private System.Windows.Forms.Label cs_lab;
private System.Windows.Forms.Label DirectX_lab;
private System.Windows.Forms.Label IDE_lab;
private System.Windows.Forms.Panel panel1;
private System.Windows.Forms.Label Ankündigungen_lab;
private System.Windows.Forms.Panel panel4;
private GUI.Steuerelemente.Tread_steuer gemüber9;
private GUI.Steuerelemente.Tread_steuer gemüber8;
private GUI.Steuerelemente.Tread_steuer proüber1;
private GUI.Steuerelemente.Tread_steuer proüber3;
private GUI.Steuerelemente.Tread_steuer proüber2;
private GUI.Steuerelemente.Tread_steuer proüber5;
private GUI.Steuerelemente.Tread_steuer proüber4;
private System.Windows.Forms.Label Webserver_lab;
private GUI.Steuerelemente.Tread_steuer proüber6;

/// <summary>
/// Only builds the controls, so no posts are loaded here. Every tile starts with an empty heading
/// and link until a forum label on its page is clicked.
/// </summary>
public Haubtfentser_form()
{
	// Must run first: until it returns, every control field is null. It also wires the Load,
	// Closing, Paint and Click handlers below, so none of them can fire before it.
	InitializeComponent();
}

/// <summary>
/// Required method for Designer support - do not modify
/// the contents of this method with the code editor.
/// </summary>
private void InitializeComponent()
{
	this.components = new System.ComponentModel.Container();
	this.proüber6 = new GUI.Steuerelemente.Tread_steuer();
	this.Webserver_lab = new System.Windows.Forms.Label();
	this.proüber4 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber5 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber2 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber3 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber1 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber8 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber9 = new GUI.Steuerelemente.Tread_steuer();
	this.panel4 = new System.Windows.Forms.Panel();
	this.Ankündigungen_lab = new System.Windows.Forms.Label();
	this.panel1 = new System.Windows.Forms.Panel();
	this.IDE_lab = new System.Windows.Forms.Label();
	this.DirectX_lab = new System.Windows.Forms.Label();
	this.cs_lab = new System.Windows.Forms.Label();
	this.Info_men = new System.Windows.Forms.MenuItem();
	this.Übersicht = new System.Windows.Forms.TabControl();
	this.proüber10 = new GUI.Steuerelemente.Tread_steuer();
	this.Projekte_lab = new System.Windows.Forms.Label();
	this.Wünsche_lab = new System.Windows.Forms.Label();
	this.Kompsam = new System.Windows.Forms.Label();
	this.menuItem4 = new System.Windows.Forms.MenuItem();
	this.Gemeinschaft_tab = new System.Windows.Forms.TabPage();
	this.menuItem1 = new System.Windows.Forms.MenuItem();
	this.menuItem2 = new System.Windows.Forms.MenuItem();
	this.menuItem3 = new System.Windows.Forms.MenuItem();
	this.Sicherheit_lab = new System.Windows.Forms.Label();
	this.Programme_tab = new System.Windows.Forms.TabPage();
	this.Internes_tab = new System.Windows.Forms.TabPage();
	this.Frameworks_lab = new System.Windows.Forms.Label();
	this.Beenden_men = new System.Windows.Forms.MenuItem();
	this.entüber10 = new GUI.Steuerelemente.Tread_steuer();
	this.panel2 = new System.Windows.Forms.Panel();
	this.panel3 = new System.Windows.Forms.Panel();
	this.intüber10 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber9 = new GUI.Steuerelemente.Tread_steuer();
	this.Optionen_men = new System.Windows.Forms.MenuItem();
	this.Sonstiges_lab = new System.Windows.Forms.Label();
	this.Werkzeuge_lab = new System.Windows.Forms.Label();
	this.ASPNET_lab = new System.Windows.Forms.Label();
	this.proüber7 = new GUI.Steuerelemente.Tread_steuer();
	this.Entwicklung = new System.Windows.Forms.TabPage();
	this.Adonet_lab = new System.Windows.Forms.Label();
	this.gemüber10 = new GUI.Steuerelemente.Tread_steuer();
	this.mainMenu1 = new System.Windows.Forms.MainMenu();
	this.label1 = new System.Windows.Forms.Label();
	this.Enterprise_lab = new System.Windows.Forms.Label();
	this.intüber1 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber2 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber3 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber4 = new GUI.Steuerelemente.Tread_steuer();
	this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
	this.intüber6 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber7 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber8 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber9 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber4 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber5 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber6 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber7 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber1 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber2 = new GUI.Steuerelemente.Tread_steuer();
	this.gemüber3 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber8 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber9 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber4 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber5 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber6 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber7 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber1 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber2 = new GUI.Steuerelemente.Tread_steuer();
	this.entüber3 = new GUI.Steuerelemente.Tread_steuer();
	this.intüber5 = new GUI.Steuerelemente.Tread_steuer();
	this.proüber8 = new GUI.Steuerelemente.Tread_steuer();
	this.WindowsForms_lab = new System.Windows.Forms.Label();
	this.panel4.SuspendLayout();
	this.panel1.SuspendLayout();
	this.Übersicht.SuspendLayout();
	this.Gemeinschaft_tab.SuspendLayout();
	this.Programme_tab.SuspendLayout();
	this.Internes_tab.SuspendLayout();
	this.panel2.SuspendLayout();
	this.panel3.SuspendLayout();
	this.Entwicklung.SuspendLayout();
	this.SuspendLayout();
	// 
	// proüber6
	// 
	this.proüber6.Link = "";
	this.proüber6.Location = new System.Drawing.Point(10, 260);
	this.proüber6.Name = "proüber6";
	this.proüber6.Size = new System.Drawing.Size(300, 50);
	this.proüber6.TabIndex = 15;
	this.proüber6.Thema = "";
	this.proüber6.Überschrifft = "";
	// 
	// Webserver_lab
	// 
	this.Webserver_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Webserver_lab.Location = new System.Drawing.Point(0, 70);
	this.Webserver_lab.Name = "Webserver_lab";
	this.Webserver_lab.Size = new System.Drawing.Size(144, 30);
	this.Webserver_lab.TabIndex = 2;
	this.Webserver_lab.Text = "Webserver ";
	this.Webserver_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Webserver_lab, "Konfiguration von IIS, Cassini, XSP und mod_mono sowie Verteilung und Konfigurati" +
		"on von Anwendungen");
	this.Webserver_lab.Click += new System.EventHandler(this.Webserver_labClick);
	// 
	// proüber4
	// 
	this.proüber4.Link = "";
	this.proüber4.Location = new System.Drawing.Point(10, 160);
	this.proüber4.Name = "proüber4";
	this.proüber4.Size = new System.Drawing.Size(300, 50);
	this.proüber4.TabIndex = 13;
	this.proüber4.Thema = "";
	this.proüber4.Überschrifft = "";
	// 
	// proüber5
	// 
	this.proüber5.Link = "";
	this.proüber5.Location = new System.Drawing.Point(10, 210);
	this.proüber5.Name = "proüber5";
	this.proüber5.Size = new System.Drawing.Size(300, 50);
	this.proüber5.TabIndex = 14;
	this.proüber5.Thema = "";
	this.proüber5.Überschrifft = "";
	// 
	// proüber2
	// 
	this.proüber2.Link = "";
	this.proüber2.Location = new System.Drawing.Point(10, 60);
	this.proüber2.Name = "proüber2";
	this.proüber2.Size = new System.Drawing.Size(300, 50);
	this.proüber2.TabIndex = 11;
	this.proüber2.Thema = "";
	this.proüber2.Überschrifft = "";
	// 
	// proüber3
	// 
	this.proüber3.Link = "";
	this.proüber3.Location = new System.Drawing.Point(10, 110);
	this.proüber3.Name = "proüber3";
	this.proüber3.Size = new System.Drawing.Size(300, 50);
	this.proüber3.TabIndex = 12;
	this.proüber3.Thema = "";
	this.proüber3.Überschrifft = "";
	// 
	// proüber1
	// 
	this.proüber1.Link = "";
	this.proüber1.Location = new System.Drawing.Point(10, 10);
	this.proüber1.Name = "proüber1";
	this.proüber1.Size = new System.Drawing.Size(300, 50);
	this.proüber1.TabIndex = 10;
	this.proüber1.Thema = "";
	this.proüber1.Überschrifft = "";
	// 
	// gemüber8
	// 
	this.gemüber8.Link = "";
	this.gemüber8.Location = new System.Drawing.Point(10, 360);
	this.gemüber8.Name = "gemüber8";
	this.gemüber8.Size = new System.Drawing.Size(300, 50);
	this.gemüber8.TabIndex = 17;
	this.gemüber8.Thema = "";
	this.gemüber8.Überschrifft = "";
	// 
	// gemüber9
	// 
	this.gemüber9.Link = "";
	this.gemüber9.Location = new System.Drawing.Point(10, 410);
	this.gemüber9.Name = "gemüber9";
	this.gemüber9.Size = new System.Drawing.Size(300, 50);
	this.gemüber9.TabIndex = 18;
	this.gemüber9.Thema = "";
	this.gemüber9.Überschrifft = "";
	// 
	// panel4
	// 
	this.panel4.AutoScroll = true;
	this.panel4.Controls.Add(this.gemüber10);
	this.panel4.Controls.Add(this.gemüber9);
	this.panel4.Controls.Add(this.gemüber8);
	this.panel4.Controls.Add(this.gemüber7);
	this.panel4.Controls.Add(this.gemüber6);
	this.panel4.Controls.Add(this.gemüber5);
	this.panel4.Controls.Add(this.gemüber4);
	this.panel4.Controls.Add(this.gemüber3);
	this.panel4.Controls.Add(this.gemüber2);
	this.panel4.Controls.Add(this.gemüber1);
	this.panel4.Location = new System.Drawing.Point(150, 0);
	this.panel4.Name = "panel4";
	this.panel4.Size = new System.Drawing.Size(330, 300);
	this.panel4.TabIndex = 3;
	// 
	// Ankündigungen_lab
	// 
	this.Ankündigungen_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Ankündigungen_lab.Location = new System.Drawing.Point(0, 10);
	this.Ankündigungen_lab.Name = "Ankündigungen_lab";
	this.Ankündigungen_lab.Size = new System.Drawing.Size(120, 20);
	this.Ankündigungen_lab.TabIndex = 0;
	this.Ankündigungen_lab.Text = "Ankündigungen ";
	this.Ankündigungen_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Ankündigungen_lab, "Neuigkeiten rund um torleNix.de ");
	this.Ankündigungen_lab.Click += new System.EventHandler(this.Ankündigungen_labClick);
	// 
	// panel1
	// 
	this.panel1.AutoScroll = true;
	this.panel1.Controls.Add(this.intüber9);
	this.panel1.Controls.Add(this.intüber8);
	this.panel1.Controls.Add(this.intüber7);
	this.panel1.Controls.Add(this.intüber6);
	this.panel1.Controls.Add(this.intüber5);
	this.panel1.Controls.Add(this.intüber4);
	this.panel1.Controls.Add(this.intüber3);
	this.panel1.Controls.Add(this.intüber2);
	this.panel1.Controls.Add(this.intüber1);
	this.panel1.Controls.Add(this.intüber10);
	this.panel1.Location = new System.Drawing.Point(150, 10);
	this.panel1.Name = "panel1";
	this.panel1.Size = new System.Drawing.Size(330, 350);
	this.panel1.TabIndex = 2;
	// 
	// IDE_lab
	// 
	this.IDE_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.IDE_lab.Location = new System.Drawing.Point(0, 0);
	this.IDE_lab.Name = "IDE_lab";
	this.IDE_lab.Size = new System.Drawing.Size(144, 40);
	this.IDE_lab.TabIndex = 0;
	this.IDE_lab.Text = "Integrierte Entwicklungsumgebungen ";
	this.IDE_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.IDE_lab, "Installation und Einsatz von Visual Studio .NET, #develop, MonoDevelop und ander" +
		"en integrierten Entwicklungsumgebungen");
	this.IDE_lab.Click += new System.EventHandler(this.IDE_labClick);
	// 
	// DirectX_lab
	// 
	this.DirectX_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.DirectX_lab.Location = new System.Drawing.Point(0, 150);
	this.DirectX_lab.Name = "DirectX_lab";
	this.DirectX_lab.Size = new System.Drawing.Size(120, 30);
	this.DirectX_lab.TabIndex = 8;
	this.DirectX_lab.Text = "DirectX ";
	this.DirectX_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.DirectX_lab, "Einsatz von Grafik und Sound in Anwendungen ");
	this.DirectX_lab.Click += new System.EventHandler(this.DirectX_labClick);
	// 
	// cs_lab
	// 
	this.cs_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.cs_lab.Location = new System.Drawing.Point(0, 0);
	this.cs_lab.Name = "cs_lab";
	this.cs_lab.Size = new System.Drawing.Size(120, 30);
	this.cs_lab.TabIndex = 2;
	this.cs_lab.Text = "C# ";
	this.cs_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.cs_lab, "Fragen zu C# und .NET im Allgemeinen ");
	this.cs_lab.Click += new System.EventHandler(this.Cs_labClick);
	// 
	// Info_men
	// 
	this.Info_men.Index = 0;
	this.Info_men.Text = "Info";
	this.Info_men.Click += new System.EventHandler(this.Info_menClick);
	// 
	// Übersicht
	// 
	this.Übersicht.Controls.Add(this.Internes_tab);
	this.Übersicht.Controls.Add(this.Entwicklung);
	this.Übersicht.Controls.Add(this.Programme_tab);
	this.Übersicht.Controls.Add(this.Gemeinschaft_tab);
	this.Übersicht.Location = new System.Drawing.Point(0, 30);
	this.Übersicht.Name = "Übersicht";
	this.Übersicht.SelectedIndex = 0;
	this.Übersicht.Size = new System.Drawing.Size(520, 410);
	this.Übersicht.TabIndex = 6;
	this.Übersicht.SelectedIndexChanged += new System.EventHandler(this.TabControl1SelectedIndexChanged);
	// 
	// proüber10
	// 
	this.proüber10.Link = "";
	this.proüber10.Location = new System.Drawing.Point(10, 460);
	this.proüber10.Name = "proüber10";
	this.proüber10.Size = new System.Drawing.Size(300, 50);
	this.proüber10.TabIndex = 19;
	this.proüber10.Thema = "";
	this.proüber10.Überschrifft = "";
	// 
	// Projekte_lab
	// 
	this.Projekte_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Projekte_lab.Location = new System.Drawing.Point(0, 0);
	this.Projekte_lab.Name = "Projekte_lab";
	this.Projekte_lab.Size = new System.Drawing.Size(130, 30);
	this.Projekte_lab.TabIndex = 0;
	this.Projekte_lab.Text = "Projekte ";
	this.Projekte_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Projekte_lab, "Vorstellung von eigenen Projekten ");
	this.Projekte_lab.Click += new System.EventHandler(this.Projekte_labClick);
	// 
	// Wünsche_lab
	// 
	this.Wünsche_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Wünsche_lab.Location = new System.Drawing.Point(0, 35);
	this.Wünsche_lab.Name = "Wünsche_lab";
	this.Wünsche_lab.Size = new System.Drawing.Size(120, 25);
	this.Wünsche_lab.TabIndex = 1;
	this.Wünsche_lab.Text = "Wünsche und Kritik ";
	this.Wünsche_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Wünsche_lab, "Anregungen und Kommentare zur Weiterentwicklung von torleNix.de ");
	this.Wünsche_lab.Click += new System.EventHandler(this.Wünsche_labClick);
	// 
	// Kompsam
	// 
	this.Kompsam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Kompsam.Location = new System.Drawing.Point(0, 60);
	this.Kompsam.Name = "Kompsam";
	this.Kompsam.Size = new System.Drawing.Size(130, 30);
	this.Kompsam.TabIndex = 2;
	this.Kompsam.Text = ".NET Komponentensammlung ";
	this.Kompsam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Kompsam, "Forum für das .NET Komponentensammlung Projekt. ");
	this.Kompsam.Click += new System.EventHandler(this.KompsamClick);
	// 
	// menuItem4
	// 
	this.menuItem4.Index = 1;
	this.menuItem4.Text = "Abrufen";
	this.menuItem4.Click += new System.EventHandler(this.MenuItem4Click);
	// 
	// Gemeinschaft_tab
	// 
	this.Gemeinschaft_tab.Controls.Add(this.panel4);
	this.Gemeinschaft_tab.Controls.Add(this.Kompsam);
	this.Gemeinschaft_tab.Controls.Add(this.Sonstiges_lab);
	this.Gemeinschaft_tab.Controls.Add(this.Projekte_lab);
	this.Gemeinschaft_tab.Location = new System.Drawing.Point(4, 22);
	this.Gemeinschaft_tab.Name = "Gemeinschaft_tab";
	this.Gemeinschaft_tab.Size = new System.Drawing.Size(512, 384);
	this.Gemeinschaft_tab.TabIndex = 3;
	this.Gemeinschaft_tab.Text = "Gemeinschaft ";
	this.Gemeinschaft_tab.Paint += new System.Windows.Forms.PaintEventHandler(this.Gemeinschaft_tabPaint);
	// 
	// menuItem1
	// 
	this.menuItem1.Index = 0;
	this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																			  this.Beenden_men});
	this.menuItem1.Text = "Datei";
	// 
	// menuItem2
	// 
	this.menuItem2.Index = 1;
	this.menuItem2.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																			  this.Optionen_men,
																			  this.menuItem4});
	this.menuItem2.Text = "Einstellungen";
	// 
	// menuItem3
	// 
	this.menuItem3.Index = 2;
	this.menuItem3.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																			  this.Info_men});
	this.menuItem3.Text = "Hilfe";
	// 
	// Sicherheit_lab
	// 
	this.Sicherheit_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Sicherheit_lab.Location = new System.Drawing.Point(0, 30);
	this.Sicherheit_lab.Name = "Sicherheit_lab";
	this.Sicherheit_lab.Size = new System.Drawing.Size(120, 30);
	this.Sicherheit_lab.TabIndex = 3;
	this.Sicherheit_lab.Text = "Sicherheit ";
	this.Sicherheit_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Sicherheit_lab, "Implementierung von Sicherheitsrichtlinien und -modellen wie STRIDE ");
	this.Sicherheit_lab.Click += new System.EventHandler(this.Sicherheit_labClick);
	// 
	// Programme_tab
	// 
	this.Programme_tab.Controls.Add(this.panel3);
	this.Programme_tab.Controls.Add(this.Werkzeuge_lab);
	this.Programme_tab.Controls.Add(this.Webserver_lab);
	this.Programme_tab.Controls.Add(this.Frameworks_lab);
	this.Programme_tab.Controls.Add(this.IDE_lab);
	this.Programme_tab.Location = new System.Drawing.Point(4, 22);
	this.Programme_tab.Name = "Programme_tab";
	this.Programme_tab.Size = new System.Drawing.Size(512, 384);
	this.Programme_tab.TabIndex = 2;
	this.Programme_tab.Text = "Programme";
	this.Programme_tab.Paint += new System.Windows.Forms.PaintEventHandler(this.Programme_tabPaint);
	// 
	// Internes_tab
	// 
	this.Internes_tab.Controls.Add(this.panel1);
	this.Internes_tab.Controls.Add(this.Wünsche_lab);
	this.Internes_tab.Controls.Add(this.Ankündigungen_lab);
	this.Internes_tab.Controls.Add(this.label1);
	this.Internes_tab.Location = new System.Drawing.Point(4, 22);
	this.Internes_tab.Name = "Internes_tab";
	this.Internes_tab.Size = new System.Drawing.Size(512, 384);
	this.Internes_tab.TabIndex = 0;
	this.Internes_tab.Text = "Internes";
	this.Internes_tab.Click += new System.EventHandler(this.Internes_tabClick);
	this.Internes_tab.Paint += new System.Windows.Forms.PaintEventHandler(this.Internes_tabPaint);
	// 
	// Frameworks_lab
	// 
	this.Frameworks_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Frameworks_lab.Location = new System.Drawing.Point(0, 40);
	this.Frameworks_lab.Name = "Frameworks_lab";
	this.Frameworks_lab.Size = new System.Drawing.Size(144, 30);
	this.Frameworks_lab.TabIndex = 1;
	this.Frameworks_lab.Text = "Frameworks";
	this.Frameworks_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Frameworks_lab, "Installation und Konfiguration von .NET Framework SDK und Mono");
	this.Frameworks_lab.Click += new System.EventHandler(this.Frameworks_labClick);
	// 
	// Beenden_men
	// 
	this.Beenden_men.Index = 0;
	this.Beenden_men.Text = "Beenden";
	this.Beenden_men.Click += new System.EventHandler(this.Beenden_menClick);
	// 
	// entüber10
	// 
	this.entüber10.Link = "";
	this.entüber10.Location = new System.Drawing.Point(10, 460);
	this.entüber10.Name = "entüber10";
	this.entüber10.Size = new System.Drawing.Size(300, 50);
	this.entüber10.TabIndex = 20;
	this.entüber10.Thema = "";
	this.entüber10.Überschrifft = "";
	// 
	// panel2
	// 
	this.panel2.AutoScroll = true;
	this.panel2.Controls.Add(this.entüber10);
	this.panel2.Controls.Add(this.entüber9);
	this.panel2.Controls.Add(this.entüber8);
	this.panel2.Controls.Add(this.entüber7);
	this.panel2.Controls.Add(this.entüber6);
	this.panel2.Controls.Add(this.entüber5);
	this.panel2.Controls.Add(this.entüber4);
	this.panel2.Controls.Add(this.entüber3);
	this.panel2.Controls.Add(this.entüber2);
	this.panel2.Controls.Add(this.entüber1);
	this.panel2.Location = new System.Drawing.Point(150, 0);
	this.panel2.Name = "panel2";
	this.panel2.Size = new System.Drawing.Size(330, 300);
	this.panel2.TabIndex = 9;
	// 
	// panel3
	// 
	this.panel3.AutoScroll = true;
	this.panel3.Controls.Add(this.proüber10);
	this.panel3.Controls.Add(this.proüber9);
	this.panel3.Controls.Add(this.proüber8);
	this.panel3.Controls.Add(this.proüber7);
	this.panel3.Controls.Add(this.proüber6);
	this.panel3.Controls.Add(this.proüber5);
	this.panel3.Controls.Add(this.proüber4);
	this.panel3.Controls.Add(this.proüber3);
	this.panel3.Controls.Add(this.proüber2);
	this.panel3.Controls.Add(this.proüber1);
	this.panel3.Location = new System.Drawing.Point(150, 0);
	this.panel3.Name = "panel3";
	this.panel3.Size = new System.Drawing.Size(330, 300);
	this.panel3.TabIndex = 4;
	// 
	// intüber10
	// 
	this.intüber10.Link = "";
	this.intüber10.Location = new System.Drawing.Point(10, 450);
	this.intüber10.Name = "intüber10";
	this.intüber10.Size = new System.Drawing.Size(300, 50);
	this.intüber10.TabIndex = 9;
	this.intüber10.Thema = "";
	this.intüber10.Überschrifft = "";
	// 
	// proüber9
	// 
	this.proüber9.Link = "";
	this.proüber9.Location = new System.Drawing.Point(10, 410);
	this.proüber9.Name = "proüber9";
	this.proüber9.Size = new System.Drawing.Size(300, 50);
	this.proüber9.TabIndex = 18;
	this.proüber9.Thema = "";
	this.proüber9.Überschrifft = "";
	// 
	// Optionen_men
	// 
	this.Optionen_men.Index = 0;
	this.Optionen_men.Text = "Optionen";
	this.Optionen_men.Click += new System.EventHandler(this.Optionen_menClick);
	// 
	// Sonstiges_lab
	// 
	this.Sonstiges_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Sonstiges_lab.Location = new System.Drawing.Point(0, 30);
	this.Sonstiges_lab.Name = "Sonstiges_lab";
	this.Sonstiges_lab.Size = new System.Drawing.Size(130, 30);
	this.Sonstiges_lab.TabIndex = 1;
	this.Sonstiges_lab.Text = "Sonstiges ";
	this.Sonstiges_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Sonstiges_lab, "Diskussionen zu allen sonstigen Themen ");
	this.Sonstiges_lab.Click += new System.EventHandler(this.Sonstiges_labClick);
	// 
	// Werkzeuge_lab
	// 
	this.Werkzeuge_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Werkzeuge_lab.Location = new System.Drawing.Point(0, 100);
	this.Werkzeuge_lab.Name = "Werkzeuge_lab";
	this.Werkzeuge_lab.Size = new System.Drawing.Size(144, 30);
	this.Werkzeuge_lab.TabIndex = 3;
	this.Werkzeuge_lab.Text = "Werkzeuge ";
	this.Werkzeuge_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Werkzeuge_lab, "Einsatz und Konfiguration von NAnt, NUnit, NDoc und anderen Werkzeugen ");
	this.Werkzeuge_lab.Click += new System.EventHandler(this.Werkzeuge_labClick);
	// 
	// ASPNET_lab
	// 
	this.ASPNET_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.ASPNET_lab.Location = new System.Drawing.Point(0, 90);
	this.ASPNET_lab.Name = "ASPNET_lab";
	this.ASPNET_lab.Size = new System.Drawing.Size(120, 30);
	this.ASPNET_lab.TabIndex = 5;
	this.ASPNET_lab.Text = "ASP.NET ";
	this.ASPNET_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.ASPNET_lab, "Entwicklung dynamischer Webseiten und Web-Services ");
	this.ASPNET_lab.Click += new System.EventHandler(this.ASPNET_labClick);
	// 
	// proüber7
	// 
	this.proüber7.Link = "";
	this.proüber7.Location = new System.Drawing.Point(10, 310);
	this.proüber7.Name = "proüber7";
	this.proüber7.Size = new System.Drawing.Size(300, 50);
	this.proüber7.TabIndex = 16;
	this.proüber7.Thema = "";
	this.proüber7.Überschrifft = "";
	// 
	// Entwicklung
	// 
	this.Entwicklung.Controls.Add(this.panel2);
	this.Entwicklung.Controls.Add(this.DirectX_lab);
	this.Entwicklung.Controls.Add(this.Enterprise_lab);
	this.Entwicklung.Controls.Add(this.Adonet_lab);
	this.Entwicklung.Controls.Add(this.WindowsForms_lab);
	this.Entwicklung.Controls.Add(this.cs_lab);
	this.Entwicklung.Controls.Add(this.Sicherheit_lab);
	this.Entwicklung.Controls.Add(this.ASPNET_lab);
	this.Entwicklung.Location = new System.Drawing.Point(4, 22);
	this.Entwicklung.Name = "Entwicklung";
	this.Entwicklung.Size = new System.Drawing.Size(512, 384);
	this.Entwicklung.TabIndex = 1;
	this.Entwicklung.Text = "Entwicklung";
	this.Entwicklung.Paint += new System.Windows.Forms.PaintEventHandler(this.EntwicklungPaint);
	// 
	// Adonet_lab
	// 
	this.Adonet_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Adonet_lab.Location = new System.Drawing.Point(0, 120);
	this.Adonet_lab.Name = "Adonet_lab";
	this.Adonet_lab.Size = new System.Drawing.Size(120, 30);
	this.Adonet_lab.TabIndex = 6;
	this.Adonet_lab.Text = "ADO.NET ";
	this.Adonet_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Adonet_lab, "Anbindung von Datenbanken ");
	this.Adonet_lab.Click += new System.EventHandler(this.Adonet_labClick);
	// 
	// gemüber10
	// 
	this.gemüber10.Link = "";
	this.gemüber10.Location = new System.Drawing.Point(10, 460);
	this.gemüber10.Name = "gemüber10";
	this.gemüber10.Size = new System.Drawing.Size(300, 50);
	this.gemüber10.TabIndex = 19;
	this.gemüber10.Thema = "";
	this.gemüber10.Überschrifft = "";
	// 
	// mainMenu1
	// 
	this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																			  this.menuItem1,
																			  this.menuItem2,
																			  this.menuItem3});
	// 
	// label1
	// 
	this.label1.Location = new System.Drawing.Point(320, 280);
	this.label1.Name = "label1";
	this.label1.TabIndex = 10;
	this.label1.Text = "label1";
	// 
	// Enterprise_lab
	// 
	this.Enterprise_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.Enterprise_lab.Location = new System.Drawing.Point(0, 180);
	this.Enterprise_lab.Name = "Enterprise_lab";
	this.Enterprise_lab.Size = new System.Drawing.Size(120, 30);
	this.Enterprise_lab.TabIndex = 7;
	this.Enterprise_lab.Text = "Enterprise-Entwicklung ";
	this.Enterprise_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.Enterprise_lab, "Umsetzung von Design-Patterns und Architekturmodellen");
	this.Enterprise_lab.Click += new System.EventHandler(this.Enterprise_labClick);
	// 
	// intüber1
	// 
	this.intüber1.Link = "";
	this.intüber1.Location = new System.Drawing.Point(10, 0);
	this.intüber1.Name = "intüber1";
	this.intüber1.Size = new System.Drawing.Size(300, 50);
	this.intüber1.TabIndex = 0;
	this.intüber1.Thema = "";
	this.intüber1.Überschrifft = "";
	// 
	// intüber2
	// 
	this.intüber2.Link = "";
	this.intüber2.Location = new System.Drawing.Point(10, 50);
	this.intüber2.Name = "intüber2";
	this.intüber2.Size = new System.Drawing.Size(300, 50);
	this.intüber2.TabIndex = 1;
	this.intüber2.Thema = "";
	this.intüber2.Überschrifft = "";
	// 
	// intüber3
	// 
	this.intüber3.Link = "";
	this.intüber3.Location = new System.Drawing.Point(10, 100);
	this.intüber3.Name = "intüber3";
	this.intüber3.Size = new System.Drawing.Size(300, 50);
	this.intüber3.TabIndex = 2;
	this.intüber3.Thema = "";
	this.intüber3.Überschrifft = "";
	// 
	// intüber4
	// 
	this.intüber4.Link = "";
	this.intüber4.Location = new System.Drawing.Point(10, 150);
	this.intüber4.Name = "intüber4";
	this.intüber4.Size = new System.Drawing.Size(300, 50);
	this.intüber4.TabIndex = 3;
	this.intüber4.Thema = "";
	this.intüber4.Überschrifft = "";
	// 
	// intüber6
	// 
	this.intüber6.Link = "";
	this.intüber6.Location = new System.Drawing.Point(10, 250);
	this.intüber6.Name = "intüber6";
	this.intüber6.Size = new System.Drawing.Size(300, 50);
	this.intüber6.TabIndex = 5;
	this.intüber6.Thema = "";
	this.intüber6.Überschrifft = "";
	// 
	// intüber7
	// 
	this.intüber7.Link = "";
	this.intüber7.Location = new System.Drawing.Point(10, 300);
	this.intüber7.Name = "intüber7";
	this.intüber7.Size = new System.Drawing.Size(300, 50);
	this.intüber7.TabIndex = 6;
	this.intüber7.Thema = "";
	this.intüber7.Überschrifft = "";
	// 
	// intüber8
	// 
	this.intüber8.Link = "";
	this.intüber8.Location = new System.Drawing.Point(10, 350);
	this.intüber8.Name = "intüber8";
	this.intüber8.Size = new System.Drawing.Size(300, 50);
	this.intüber8.TabIndex = 7;
	this.intüber8.Thema = "";
	this.intüber8.Überschrifft = "";
	// 
	// intüber9
	// 
	this.intüber9.Link = "";
	this.intüber9.Location = new System.Drawing.Point(10, 400);
	this.intüber9.Name = "intüber9";
	this.intüber9.Size = new System.Drawing.Size(300, 50);
	this.intüber9.TabIndex = 8;
	this.intüber9.Thema = "";
	this.intüber9.Überschrifft = "";
	// 
	// gemüber4
	// 
	this.gemüber4.Link = "";
	this.gemüber4.Location = new System.Drawing.Point(10, 160);
	this.gemüber4.Name = "gemüber4";
	this.gemüber4.Size = new System.Drawing.Size(300, 50);
	this.gemüber4.TabIndex = 13;
	this.gemüber4.Thema = "";
	this.gemüber4.Überschrifft = "";
	// 
	// gemüber5
	// 
	this.gemüber5.Link = "";
	this.gemüber5.Location = new System.Drawing.Point(10, 210);
	this.gemüber5.Name = "gemüber5";
	this.gemüber5.Size = new System.Drawing.Size(300, 50);
	this.gemüber5.TabIndex = 14;
	this.gemüber5.Thema = "";
	this.gemüber5.Überschrifft = "";
	// 
	// gemüber6
	// 
	this.gemüber6.Link = "";
	this.gemüber6.Location = new System.Drawing.Point(10, 260);
	this.gemüber6.Name = "gemüber6";
	this.gemüber6.Size = new System.Drawing.Size(300, 50);
	this.gemüber6.TabIndex = 15;
	this.gemüber6.Thema = "";
	this.gemüber6.Überschrifft = "";
	// 
	// gemüber7
	// 
	this.gemüber7.Link = "";
	this.gemüber7.Location = new System.Drawing.Point(10, 310);
	this.gemüber7.Name = "gemüber7";
	this.gemüber7.Size = new System.Drawing.Size(300, 50);
	this.gemüber7.TabIndex = 16;
	this.gemüber7.Thema = "";
	this.gemüber7.Überschrifft = "";
	// 
	// gemüber1
	// 
	this.gemüber1.Link = "";
	this.gemüber1.Location = new System.Drawing.Point(10, 10);
	this.gemüber1.Name = "gemüber1";
	this.gemüber1.Size = new System.Drawing.Size(300, 50);
	this.gemüber1.TabIndex = 10;
	this.gemüber1.Thema = "";
	this.gemüber1.Überschrifft = "";
	// 
	// gemüber2
	// 
	this.gemüber2.Link = "";
	this.gemüber2.Location = new System.Drawing.Point(10, 60);
	this.gemüber2.Name = "gemüber2";
	this.gemüber2.Size = new System.Drawing.Size(300, 50);
	this.gemüber2.TabIndex = 11;
	this.gemüber2.Thema = "";
	this.gemüber2.Überschrifft = "";
	// 
	// gemüber3
	// 
	this.gemüber3.Link = "";
	this.gemüber3.Location = new System.Drawing.Point(10, 110);
	this.gemüber3.Name = "gemüber3";
	this.gemüber3.Size = new System.Drawing.Size(300, 50);
	this.gemüber3.TabIndex = 12;
	this.gemüber3.Thema = "";
	this.gemüber3.Überschrifft = "";
	// 
	// entüber8
	// 
	this.entüber8.Link = "";
	this.entüber8.Location = new System.Drawing.Point(10, 360);
	this.entüber8.Name = "entüber8";
	this.entüber8.Size = new System.Drawing.Size(300, 50);
	this.entüber8.TabIndex = 18;
	this.entüber8.Thema = "";
	this.entüber8.Überschrifft = "";
	// 
	// entüber9
	// 
	this.entüber9.Link = "";
	this.entüber9.Location = new System.Drawing.Point(10, 410);
	this.entüber9.Name = "entüber9";
	this.entüber9.Size = new System.Drawing.Size(300, 50);
	this.entüber9.TabIndex = 19;
	this.entüber9.Thema = "";
	this.entüber9.Überschrifft = "";
	// 
	// entüber4
	// 
	this.entüber4.Link = "";
	this.entüber4.Location = new System.Drawing.Point(10, 160);
	this.entüber4.Name = "entüber4";
	this.entüber4.Size = new System.Drawing.Size(300, 50);
	this.entüber4.TabIndex = 14;
	this.entüber4.Thema = "";
	this.entüber4.Überschrifft = "";
	// 
	// entüber5
	// 
	this.entüber5.Link = "";
	this.entüber5.Location = new System.Drawing.Point(10, 210);
	this.entüber5.Name = "entüber5";
	this.entüber5.Size = new System.Drawing.Size(300, 50);
	this.entüber5.TabIndex = 15;
	this.entüber5.Thema = "";
	this.entüber5.Überschrifft = "";
	// 
	// entüber6
	// 
	this.entüber6.Link = "";
	this.entüber6.Location = new System.Drawing.Point(10, 260);
	this.entüber6.Name = "entüber6";
	this.entüber6.Size = new System.Drawing.Size(300, 50);
	this.entüber6.TabIndex = 16;
	this.entüber6.Thema = "";
	this.entüber6.Überschrifft = "";
	// 
	// entüber7
	// 
	this.entüber7.Link = "";
	this.entüber7.Location = new System.Drawing.Point(10, 310);
	this.entüber7.Name = "entüber7";
	this.entüber7.Size = new System.Drawing.Size(300, 50);
	this.entüber7.TabIndex = 17;
	this.entüber7.Thema = "";
	this.entüber7.Überschrifft = "";
	// 
	// entüber1
	// 
	this.entüber1.Link = "";
	this.entüber1.Location = new System.Drawing.Point(10, 10);
	this.entüber1.Name = "entüber1";
	this.entüber1.Size = new System.Drawing.Size(300, 50);
	this.entüber1.TabIndex = 10;
	this.entüber1.Thema = "";
	this.entüber1.Überschrifft = "";
	// 
	// entüber2
	// 
	this.entüber2.Link = "";
	this.entüber2.Location = new System.Drawing.Point(10, 60);
	this.entüber2.Name = "entüber2";
	this.entüber2.Size = new System.Drawing.Size(300, 50);
	this.entüber2.TabIndex = 11;
	this.entüber2.Thema = "";
	this.entüber2.Überschrifft = "";
	// 
	// entüber3
	// 
	this.entüber3.Link = "";
	this.entüber3.Location = new System.Drawing.Point(10, 110);
	this.entüber3.Name = "entüber3";
	this.entüber3.Size = new System.Drawing.Size(300, 50);
	this.entüber3.TabIndex = 12;
	this.entüber3.Thema = "";
	this.entüber3.Überschrifft = "";
	// 
	// intüber5
	// 
	this.intüber5.Link = "";
	this.intüber5.Location = new System.Drawing.Point(10, 200);
	this.intüber5.Name = "intüber5";
	this.intüber5.Size = new System.Drawing.Size(300, 50);
	this.intüber5.TabIndex = 4;
	this.intüber5.Thema = "";
	this.intüber5.Überschrifft = "";
	// 
	// proüber8
	// 
	this.proüber8.Link = "";
	this.proüber8.Location = new System.Drawing.Point(10, 360);
	this.proüber8.Name = "proüber8";
	this.proüber8.Size = new System.Drawing.Size(300, 50);
	this.proüber8.TabIndex = 17;
	this.proüber8.Thema = "";
	this.proüber8.Überschrifft = "";
	// 
	// WindowsForms_lab
	// 
	this.WindowsForms_lab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
	this.WindowsForms_lab.Location = new System.Drawing.Point(0, 60);
	this.WindowsForms_lab.Name = "WindowsForms_lab";
	this.WindowsForms_lab.Size = new System.Drawing.Size(120, 30);
	this.WindowsForms_lab.TabIndex = 4;
	this.WindowsForms_lab.Text = "Windows Forms ";
	this.WindowsForms_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
	this.toolTip1.SetToolTip(this.WindowsForms_lab, "Entwicklung grafischer Oberflächen für klassische Windows-Anwendungen ");
	this.WindowsForms_lab.Click += new System.EventHandler(this.WindowsForms_labClick);
	// 
	// Haubtfentser_form
	// 
	this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
	this.ClientSize = new System.Drawing.Size(512, 453);
	this.Controls.Add(this.Übersicht);
	this.Menu = this.mainMenu1;
	this.Name = "Haubtfentser_form";
	this.Text = "Haubtfentser_form";
	this.Resize += new System.EventHandler(this.Haubtfentser_formResize);
	this.Closing += new System.ComponentModel.CancelEventHandler(this.Haubtfentser_formClosing);
	this.Load += new System.EventHandler(this.Haubtfentser_formLoad);
	this.Paint += new System.Windows.Forms.PaintEventHandler(this.Haubtfentser_formPaint);
	this.panel4.ResumeLayout(false);
	this.panel1.ResumeLayout(false);
	this.Übersicht.ResumeLayout(false);
	this.Gemeinschaft_tab.ResumeLayout(false);
	this.Programme_tab.ResumeLayout(false);
	this.Internes_tab.ResumeLayout(false);
	this.panel2.ResumeLayout(false);
	this.panel3.ResumeLayout(false);
	this.Entwicklung.ResumeLayout(false);
	this.ResumeLayout(false);

}
#endregion

		/// <summary>
		/// Handler of the Beenden menu entry under Datei.
		/// </summary>
		private void Beenden_menClick(object sender, System.EventArgs e)
		{
			// Application.Exit closes every open form and ends the message loop, not just this
			// window.
			Application.Exit();
		}

		/// <summary>
		/// Handler of Optionen under Einstellungen. The page Paint handlers reread the settings on
		/// every repaint, so a forum flag changed there takes effect the next time a page is drawn.
		/// </summary>
		private void Optionen_menClick(object sender, System.EventArgs e)
		{
			// Optionsdialog aufrufen
			GUI.Forms.Verwalten.Einstellungen_showdialog();
		}

		/// <summary>
		/// Fills the ten Entwicklung tiles with posts 0 to 9 of the forum keyed "C#", and the tile
		/// number is always the index plus one, so index 9 goes to entüber10. The single variable
		/// Artikel is replaced by each load before its title and link are copied, so every copy
		/// must follow its own load. Every other Entwicklung label writes the same tiles, so the
		/// label clicked last decides what panel2 shows.
		/// </summary>
		private void Cs_labClick(object sender, System.EventArgs e)
		{
            //überschrifft aktualisieren
            Logik.Daten.Beitrag Artikel;
			// Beitrag_Laden takes a forum name and a zero-based post position. Its Titel feeds the
			// tile heading and its Link feeds the tile link, while the tile's Thema keeps the
			// empty value set in InitializeComponent.
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("C#",9);
			entüber10.Überschrifft=Artikel.Titel;
			// entüber10 starts at y=460 inside the 300-pixel panel2, so this last post is seen
			// only after scrolling.
			entüber10.Link=Artikel.Link;
		}

		private void TabControl1SelectedIndexChanged(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// Runs once when the form is first shown, after the constructor has built the controls.
		/// </summary>
		private void Haubtfentser_formLoad(object sender, System.EventArgs e)
		{
            //Ordner mit Eigenschaften herstellen
            string Ordner;
            // SpecialFolder.Personal is the current user's documents folder. The subfolder is
            // created under it.
            Ordner= Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            // Directory.CreateDirectory does nothing and does not fail when the folder already
            // exists, so this can run on every start.
            Directory.CreateDirectory(Ordner+ "//Torlenix"); 

		}

		private void Haubtfentser_formResize(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// Runs when the main window is about to close. Cancel is never set, so the close goes
		/// ahead, and Application.Exit then ends the application even if other forms are still
		/// open.
		/// </summary>
		private void Haubtfentser_formClosing(object sender, System.ComponentModel.CancelEventArgs e)
		{
            //Anwendung beenden
            Application.Exit();
		}

		/// <summary>
		/// Handler of Info under Hilfe. Verwalten resolves to GUI.Forms.Verwalten here, the same
		/// class whose Einstellungen_showdialog the options entry calls.
		/// </summary>
		private void Info_menClick(object sender, System.EventArgs e)
		{
			//Infomessagebox Anzeigen
			Verwalten.Info_showdialog();
		}

		/// <summary>
		/// Runs on every repaint of the Internes page and loads the settings again each time
		/// through Logik.Einstellungen.Verwalten.laden. The form keeps no copy of the visibility
		/// flags.
		/// </summary>
		private void Internes_tabPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
            //Foren aktualisieren
			Logik.Einstellungen.Einstellung Einstell=Logik.Einstellungen.Verwalten.laden();
			// Foren[0] controls Ankündigungen_lab and Foren[1] controls Wünsche_lab. The tile
			// panel stays visible even when both labels are hidden.
			if(Einstell.Foren[0]==true)
			Ankündigungen_lab.Visible=true;
			else
			Ankündigungen_lab.Visible = false;
			// If Foren[1] is false, Wünsche_lab at y=35 vanishes and leaves its space empty, since
			// the labels are not moved.
			if(Einstell.Foren[1]==true)
			Wünsche_lab.Visible=true;
			else
			Wünsche_lab.Visible = false;
		}

		/// <summary>
		/// Same pattern as the Internes page for positions 2 to 8, in this order: 2 cs_lab, 3
		/// Sicherheit_lab, 4 WindowsForms_lab, 5 ASPNET_lab, 6 Adonet_lab, 7 DirectX_lab and 8
		/// Enterprise_lab.
		/// </summary>
		private void EntwicklungPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			// Each page handler loads its own settings instance, so a flag position must mean the
			// same label everywhere it is written and read.
			Logik.Einstellungen.Einstellung Einstell=Logik.Einstellungen.Verwalten.laden();
			if(Einstell.Foren[2]==true)
				cs_lab.Visible=true;
			else
				cs_lab.Visible = false;
			// If Foren[3] is false, Sicherheit_lab at y=30 disappears while WindowsForms_lab stays
			// at y=60, which leaves a 30-pixel gap below cs_lab.
			if(Einstell.Foren[3]==true)
				Sicherheit_lab.Visible=true;
			else
				Sicherheit_lab.Visible = false;
			if(Einstell.Foren[4]==true)
				WindowsForms_lab.Visible=true;
			else
				WindowsForms_lab.Visible = false;
			if(Einstell.Foren[5]==true)
				ASPNET_lab.Visible=true;
			else
				ASPNET_lab.Visible = false;
			if(Einstell.Foren[6]==true)
				Adonet_lab.Visible=true;
			else
				Adonet_lab.Visible = false;
			if(Einstell.Foren[7]==true)
				DirectX_lab.Visible=true;
			else
				DirectX_lab.Visible = false;
			if(Einstell.Foren[8]==true)
				Enterprise_lab.Visible=true;
			else
				Enterprise_lab.Visible = false;
		}

		/// <summary>
		/// Programme page: Foren[9] drives IDE_lab, 10 drives Frameworks_lab, 11 drives
		/// Webserver_lab and 12 drives Werkzeuge_lab, rechecked on every repaint.
		/// </summary>
		private void Programme_tabPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Logik.Einstellungen.Einstellung Einstell=Logik.Einstellungen.Verwalten.laden();
			// IDE_lab is 40 pixels high, unlike the 30-pixel labels below it. Hiding it leaves a
			// 40-pixel gap above Frameworks_lab at y=40.
			if(Einstell.Foren[9]==true)
				IDE_lab.Visible=true;
			else
				IDE_lab.Visible = false;
			if(Einstell.Foren[10]==true)
				Frameworks_lab.Visible=true;
			else
				Frameworks_lab.Visible = false;
			if(Einstell.Foren[11]==true)
				Webserver_lab.Visible=true;
			else
				Webserver_lab.Visible = false;
			if(Einstell.Foren[12]==true)
				Werkzeuge_lab.Visible=true;
			else
				Werkzeuge_lab.Visible = false;
		}

		/// <summary>
		/// Gemeinschaft page: Foren[13] drives Projekte_lab, 14 drives Sonstiges_lab and 15 drives
		/// Kompsam. Position 15 is the highest read anywhere, so the settings must carry at least
		/// 16 flags.
		/// </summary>
		private void Gemeinschaft_tabPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Logik.Einstellungen.Einstellung Einstell=Logik.Einstellungen.Verwalten.laden();
			if(Einstell.Foren[13]==true)
				Projekte_lab.Visible=true;
			else
				Projekte_lab.Visible = false;
			if(Einstell.Foren[14]==true)
				Sonstiges_lab.Visible=true;
			else
				Sonstiges_lab.Visible = false;
			if(Einstell.Foren[15]==true)
				Kompsam.Visible=true;
			else
				Kompsam.Visible = false;
		}

		private void Haubtfentser_formPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
		
		}

		private void Übersichtselement_steuer1Load(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Loads posts 0 to 9 of "Ankündigungen" into intüber1 to intüber10. Wünsche_labClick
		/// writes the same ten tiles, so whichever of the two labels was clicked last decides what
		/// the Internes panel shows.
		/// </summary>
		private void Ankündigungen_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
            Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",0);
			intüber1.Überschrifft=Artikel.Titel;
			intüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",1);
			intüber2.Überschrifft=Artikel.Titel;
			intüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",2);
			intüber3.Überschrifft=Artikel.Titel;
			intüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",3);
			intüber4.Überschrifft=Artikel.Titel;
			intüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",4);
			intüber5.Überschrifft=Artikel.Titel;
			intüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",5);
			intüber6.Überschrifft=Artikel.Titel;
			intüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",6);
			intüber7.Überschrifft=Artikel.Titel;
			intüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",7);
			intüber8.Überschrifft=Artikel.Titel;
			intüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",8);
			intüber9.Überschrifft=Artikel.Titel;
			intüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Ankündigungen",9);
			// intüber10 sits at y=450 inside the 350-pixel panel1, so only its slot in the
			// scrolled area shows this tenth post.
			intüber10.Überschrifft=Artikel.Titel;
			intüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Uses the key "Wünsche und Kritik", which is the label text without its trailing space,
		/// and overwrites the intüber tiles filled by Ankündigungen_labClick.
		/// </summary>
		private void Wünsche_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",0);
			intüber1.Überschrifft=Artikel.Titel;
			intüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",1);
			intüber2.Überschrifft=Artikel.Titel;
			intüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",2);
			intüber3.Überschrifft=Artikel.Titel;
			intüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",3);
			intüber4.Überschrifft=Artikel.Titel;
			intüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",4);
			intüber5.Überschrifft=Artikel.Titel;
			intüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",5);
			intüber6.Überschrifft=Artikel.Titel;
			intüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",6);
			intüber7.Überschrifft=Artikel.Titel;
			intüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",7);
			intüber8.Überschrifft=Artikel.Titel;
			intüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",8);
			intüber9.Überschrifft=Artikel.Titel;
			intüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Wünsche und Kritik",9);
			intüber10.Überschrifft=Artikel.Titel;
			intüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Writes posts 0 to 9 of "Sicherheit" into entüber1 to entüber10, replacing whatever
		/// another Entwicklung forum put there.
		/// </summary>
		private void Sicherheit_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sicherheit",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Windows Forms", with the same ten-tile copy into the Entwicklung panel as
		/// Cs_labClick.
		/// </summary>
		private void WindowsForms_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Windows Forms",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "ASP.NET"; the shared entüber tiles take posts 0 to 9 in order.
		/// </summary>
		private void ASPNET_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ASP.NET",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "ADO.NET"; the label Text differs only by a trailing space, and the handler string
		/// is what selects the forum.
		/// </summary>
		private void Adonet_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("ADO.NET",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "DirectX"; it fills entüber1 to entüber10 like the other Entwicklung handlers.
		/// </summary>
		private void DirectX_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("DirectX",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Enterprise-Entwicklung", the last of the seven forums sharing panel2.
		/// </summary>
		private void Enterprise_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",0);
			entüber1.Überschrifft=Artikel.Titel;
			entüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",1);
			entüber2.Überschrifft=Artikel.Titel;
			entüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",2);
			entüber3.Überschrifft=Artikel.Titel;
			entüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",3);
			entüber4.Überschrifft=Artikel.Titel;
			entüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",4);
			entüber5.Überschrifft=Artikel.Titel;
			entüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",5);
			entüber6.Überschrifft=Artikel.Titel;
			entüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",6);
			entüber7.Überschrifft=Artikel.Titel;
			entüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",7);
			entüber8.Überschrifft=Artikel.Titel;
			entüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",8);
			entüber9.Überschrifft=Artikel.Titel;
			entüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Enterprise-Entwicklung",9);
			entüber10.Überschrifft=Artikel.Titel;
			entüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Fills the Programme tiles proüber1 to proüber10 with posts 0 to 9 of "Integrierte
		/// Entwicklungsumgebungen". In the 300-pixel panel3, proüber6 (y=260 to 310) is cut off and
		/// tiles 7 to 10 need scrolling.
		/// </summary>
		private void IDE_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",0);
			proüber1.Überschrifft=Artikel.Titel;
			proüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",1);
			proüber2.Überschrifft=Artikel.Titel;
			proüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",2);
			proüber3.Überschrifft=Artikel.Titel;
			proüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",3);
			proüber4.Überschrifft=Artikel.Titel;
			proüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",4);
			proüber5.Überschrifft=Artikel.Titel;
			proüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",5);
			proüber6.Überschrifft=Artikel.Titel;
			proüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",6);
			proüber7.Überschrifft=Artikel.Titel;
			proüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",7);
			proüber8.Überschrifft=Artikel.Titel;
			proüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",8);
			proüber9.Überschrifft=Artikel.Titel;
			proüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Integrierte Entwicklungsumgebungen",9);
			proüber10.Überschrifft=Artikel.Titel;
			proüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Frameworks"; it overwrites the same proüber tiles as the other three Programme
		/// labels.
		/// </summary>
		private void Frameworks_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",0);
			proüber1.Überschrifft=Artikel.Titel;
			proüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",1);
			proüber2.Überschrifft=Artikel.Titel;
			proüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",2);
			proüber3.Überschrifft=Artikel.Titel;
			proüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",3);
			proüber4.Überschrifft=Artikel.Titel;
			proüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",4);
			proüber5.Überschrifft=Artikel.Titel;
			proüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",5);
			proüber6.Überschrifft=Artikel.Titel;
			proüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",6);
			proüber7.Überschrifft=Artikel.Titel;
			proüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",7);
			proüber8.Überschrifft=Artikel.Titel;
			proüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",8);
			proüber9.Überschrifft=Artikel.Titel;
			proüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Frameworks",9);
			proüber10.Überschrifft=Artikel.Titel;
			proüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Webserver", with the same index-to-tile mapping: index 0 goes to proüber1 and index
		/// 9 to proüber10.
		/// </summary>
		private void Webserver_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",0);
			proüber1.Überschrifft=Artikel.Titel;
			proüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",1);
			proüber2.Überschrifft=Artikel.Titel;
			proüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",2);
			proüber3.Überschrifft=Artikel.Titel;
			proüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",3);
			proüber4.Überschrifft=Artikel.Titel;
			proüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",4);
			proüber5.Überschrifft=Artikel.Titel;
			proüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",5);
			proüber6.Überschrifft=Artikel.Titel;
			proüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",6);
			proüber7.Überschrifft=Artikel.Titel;
			proüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",7);
			proüber8.Überschrifft=Artikel.Titel;
			proüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",8);
			proüber9.Überschrifft=Artikel.Titel;
			proüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Webserver",9);
			proüber10.Überschrifft=Artikel.Titel;
			proüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Werkzeuge"; this is the last Programme forum writing panel3.
		/// </summary>
		private void Werkzeuge_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",0);
			proüber1.Überschrifft=Artikel.Titel;
			proüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",1);
			proüber2.Überschrifft=Artikel.Titel;
			proüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",2);
			proüber3.Überschrifft=Artikel.Titel;
			proüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",3);
			proüber4.Überschrifft=Artikel.Titel;
			proüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",4);
			proüber5.Überschrifft=Artikel.Titel;
			proüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",5);
			proüber6.Überschrifft=Artikel.Titel;
			proüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",6);
			proüber7.Überschrifft=Artikel.Titel;
			proüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",7);
			proüber8.Überschrifft=Artikel.Titel;
			proüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",8);
			proüber9.Überschrifft=Artikel.Titel;
			proüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Werkzeuge",9);
			proüber10.Überschrifft=Artikel.Titel;
			proüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Fills gemüber1 to gemüber10 on the Gemeinschaft page with posts 0 to 9 of "Projekte".
		/// Sonstiges_labClick and KompsamClick write the same tiles.
		/// </summary>
		private void Projekte_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",0);
			gemüber1.Überschrifft=Artikel.Titel;
			gemüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",1);
			gemüber2.Überschrifft=Artikel.Titel;
			gemüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",2);
			gemüber3.Überschrifft=Artikel.Titel;
			gemüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",3);
			gemüber4.Überschrifft=Artikel.Titel;
			gemüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",4);
			gemüber5.Überschrifft=Artikel.Titel;
			gemüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",5);
			gemüber6.Überschrifft=Artikel.Titel;
			gemüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",6);
			gemüber7.Überschrifft=Artikel.Titel;
			gemüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",7);
			gemüber8.Überschrifft=Artikel.Titel;
			gemüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",8);
			gemüber9.Überschrifft=Artikel.Titel;
			gemüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Projekte",9);
			gemüber10.Überschrifft=Artikel.Titel;
			gemüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key "Sonstiges", replacing whatever Projekte_labClick or KompsamClick last put in the
		/// gemüber tiles.
		/// </summary>
		private void Sonstiges_labClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",0);
			gemüber1.Überschrifft=Artikel.Titel;
			gemüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",1);
			gemüber2.Überschrifft=Artikel.Titel;
			gemüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",2);
			gemüber3.Überschrifft=Artikel.Titel;
			gemüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",3);
			gemüber4.Überschrifft=Artikel.Titel;
			gemüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",4);
			gemüber5.Überschrifft=Artikel.Titel;
			gemüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",5);
			gemüber6.Überschrifft=Artikel.Titel;
			gemüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",6);
			gemüber7.Überschrifft=Artikel.Titel;
			gemüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",7);
			gemüber8.Überschrifft=Artikel.Titel;
			gemüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",8);
			gemüber9.Überschrifft=Artikel.Titel;
			gemüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden("Sonstiges",9);
			gemüber10.Überschrifft=Artikel.Titel;
			gemüber10.Link=Artikel.Link;
		}

		/// <summary>
		/// Key ".NET Komponentensammlung", which matches the label text without its trailing space.
		/// It fills the shared gemüber tiles like the other Gemeinschaft handlers.
		/// </summary>
		private void KompsamClick(object sender, System.EventArgs e)
		{
			//überschrifft aktualisieren
			Logik.Daten.Beitrag Artikel;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",0);
			gemüber1.Überschrifft=Artikel.Titel;
			gemüber1.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",1);
			gemüber2.Überschrifft=Artikel.Titel;
			gemüber2.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",2);
			gemüber3.Überschrifft=Artikel.Titel;
			gemüber3.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",3);
			gemüber4.Überschrifft=Artikel.Titel;
			gemüber4.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",4);
			gemüber5.Überschrifft=Artikel.Titel;
			gemüber5.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",5);
			gemüber6.Überschrifft=Artikel.Titel;
			gemüber6.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",6);
			gemüber7.Überschrifft=Artikel.Titel;
			gemüber7.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",7);
			gemüber8.Überschrifft=Artikel.Titel;
			gemüber8.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",8);
			gemüber9.Überschrifft=Artikel.Titel;
			gemüber9.Link=Artikel.Link;
			Artikel= Logik.Daten.Verwalten.Beitrag_Laden(".NET Komponentensammlung",9);
			gemüber10.Überschrifft=Artikel.Titel;
			gemüber10.Link=Artikel.Link;
		}

		private void Intüber3Load(object sender, System.EventArgs e)
		{
		
		}

		private void Intüber9Load(object sender, System.EventArgs e)
		{
		
		}

		private void Entüber3Load(object sender, System.EventArgs e)
		{
		
		}

		private void Intüber1Click(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// Handler of Abrufen under Einstellungen. It calls Themen_laden with no arguments and does
		/// not touch any tile, so the tiles change only when a forum label is clicked afterwards.
		/// </summary>
		private void MenuItem4Click(object sender, System.EventArgs e)
		{
			Logik.Daten.Verwalten.Themen_laden();
		}

		private void Internes_tabClick(object sender, System.EventArgs e)
		{

		}

		private void Tread_steuer1Load(object sender, System.EventArgs e)
		{
		
		}
	}
}
