/*
 * Buffers an outgoing HTML page and, on Close, appends the forms ticket to each link to this site
 * that doesn't already carry it. Write only collects bytes into page. Close decodes the whole
 * buffer with the given encoding, rewrites links with SiteLink and AddTicket, re-encodes the
 * result, writes it to sink and closes sink. Nothing reaches sink before Close.
 */
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;

namespace CookielessAuthentication
{
  public class AddAuthTicketToUrlsFilter : 
    Stream
  {
    // The href of a link to this site: no scheme, not protocol-relative, not an anchor.
    private static readonly Regex SiteLink = new Regex(@"(?<=\shref="")(?![a-zA-Z][a-zA-Z0-9+.-]*:|//|#)[^""]*");

    private readonly Stream sink;
    private readonly Encoding encoding;
    private readonly string ticketName;
    private readonly string ticket;
    private readonly MemoryStream page = new MemoryStream();

    /// <summary>
    /// Keeps the page written to it and, when closed, writes it on to sink with the ticket added to
    /// every link to this site that lacks it.
    /// </summary>
    public AddAuthTicketToUrlsFilter(Stream sink, Encoding encoding, string ticketName, string ticket)
    {
      this.sink = sink;
      this.encoding = encoding;
      this.ticketName = ticketName;
      this.ticket = ticket;
    }

    private string AddTicket(Match link)
    {
      // A link whose text already contains name= is returned unchanged, so the ticket is never
      // added twice.
      if (link.Value.IndexOf(ticketName + "=") != -1)
      {
        return link.Value;
      }
      // The ampersand is written as &amp; because the value sits inside an HTML attribute. For
      // example, page.aspx?id=3 becomes page.aspx?id=3&amp;NAME=ticket, and page.aspx becomes
      // page.aspx?NAME=ticket.
      return link.Value + (link.Value.IndexOf("?") == -1 ? "?" : "&amp;") + ticketName + "=" + HttpUtility.UrlEncode(ticket);
    }

    public override void Close()
    {
      // The page is rewritten whole, so a link split across two Write calls is still matched.
      byte[] bytes = encoding.GetBytes(SiteLink.Replace(encoding.GetString(page.ToArray()), AddTicket));
      sink.Write(bytes, 0, bytes.Length);
      sink.Close();
      base.Close();
    }

    public override bool CanRead
    {
      get
      {
        return true;
      }
    }

    public override bool CanSeek
    {
      get
      {
        return false;
      }
    }

    public override bool CanWrite
    {
      get
      {
        return true;
      }
    }

    public override void Flush()
    {
    }

    public override long Length
    {
      get
      {
        return 0;
      }
    }

    public override long Position
    {
      get
      {
        return 0;
      }
      set
      {
      }
    }

    public override int Read(byte[] buffer, int offset, int count)
    {
      return 0;
    }

    public override long Seek(long offset, SeekOrigin origin)
    {
      return 0;
    }

    public override void SetLength(long value)
    {
    }

    public override void Write(byte[] buffer, int offset, int count)
    {
      page.Write(buffer, offset, count);
    }
  }
}
