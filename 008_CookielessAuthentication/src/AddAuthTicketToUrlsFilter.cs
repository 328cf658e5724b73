using System.IO;
using System.Web;
using System.Web.Security;

namespace CookielessAuthentication
{
  public class AddAuthTicketToUrlsFilter : 
    Stream
  {
    public AddAuthTicketToUrlsFilter()
    {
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
        long length = 0;
        return length;
      }
    }

    public override long Position
    {
      get
      {
        long position = 0;
        return position;
      }
      set
      {
      }
    }

    public override int Read(byte[] buffer, int offset, int count)
    {
      int bytesRead = 0;
      return bytesRead;
    }

    public override long Seek(long offset, SeekOrigin origin)
    {
      long position = 0;
      return position;
    }

    public override void SetLength(long value)
    {
    }

    public override void Write(byte[] buffer, int offset, int count)
    {
    }
  }
}
