// Stand-in for the SAMS.PageTemplates library that 016 MasterPages uses; no package serves it.
// Written from 016's callers: a site template is a user control whose regions are controls with
// IDs; the content of a page goes into the region whose ID it names.
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace SAMS.PageTemplates
{
    internal static class Template
    {
        public const string DefaultFile = "~/siteMaster.ascx";
        // The region of the site template that takes a page's own content.
        public const string PageRegion = "PageContent";

        public static void MoveControls(Control from, Control to)
        {
            while (from.Controls.Count > 0)
            {
                to.Controls.Add(from.Controls[0]);
            }
        }
    }

    /// <summary>Content of a MasterPage; it goes into the site template's region of the same ID.</summary>
    public class Content : Control
    {
    }

    /// <summary>
    /// A page laid out by a site template: after Init it raises MasterInit, loads the template
    /// (MasterPageFile, or siteMaster.ascx) where its first Content stands and moves each Content's
    /// controls into the template's region whose ID matches.
    /// </summary>
    public class MasterPage : Page
    {
        public event EventHandler MasterInit;

        public new string MasterPageFile { get; set; }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            if (MasterInit != null)
            {
                MasterInit(this, EventArgs.Empty);
            }
            var contents = new List<Content>();
            FindContents(this, contents);
            if (contents.Count == 0)
            {
                return;
            }
            Control template = LoadControl(MasterPageFile ?? Template.DefaultFile);
            Control first = contents[0];
            first.Parent.Controls.AddAt(first.Parent.Controls.IndexOf(first), template);
            foreach (Content content in contents)
            {
                Control region = template.FindControl(content.ID);
                if (region != null)
                {
                    Template.MoveControls(content, region);
                }
            }
        }

        private static void FindContents(Control control, List<Content> contents)
        {
            foreach (Control child in control.Controls)
            {
                if (child is Content)
                {
                    contents.Add((Content)child);
                }
                else
                {
                    FindContents(child, contents);
                }
            }
        }
    }

    /// <summary>Lays the controls placed inside it into the page region of a site template.</summary>
    public class MasterPageControl : Control
    {
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            Control template = Page.LoadControl(Template.DefaultFile);
            Template.MoveControls(this, template.FindControl(Template.PageRegion));
            Controls.Add(template);
        }
    }

    /// <summary>
    /// Builds the site layout at run time from the header, menu and footer user controls: the header
    /// above, the menu beside the controls placed inside it, the footer below.
    /// </summary>
    public class MasterPageControlDynamic : Control
    {
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            var layout = new Table();
            TableCell page = new TableCell();
            Template.MoveControls(this, page);
            layout.Rows.Add(Row(Cell(Page.LoadControl("~/HeaderTemplate.ascx"), 2)));
            layout.Rows.Add(Row(Cell(Page.LoadControl("~/MenuTemplate.ascx"), 1), page));
            layout.Rows.Add(Row(Cell(Page.LoadControl("~/FooterTemplate.ascx"), 2)));
            Controls.Add(layout);
        }

        private static TableCell Cell(Control control, int columnSpan)
        {
            var cell = new TableCell { ColumnSpan = columnSpan };
            cell.Controls.Add(control);
            return cell;
        }

        private static TableRow Row(params TableCell[] cells)
        {
            var row = new TableRow();
            row.Cells.AddRange(cells);
            return row;
        }
    }
}
