/*
 * User control for signing in and out with forms authentication, carrying the ticket in the URL
 * for clients without cookies. On Load it shows either the anonymous table for name and password
 * or the authenticated table with the user's name. Signing in validates the fields, checks the
 * credentials, sets the auth cookie and redirects to the same URL with an encrypted ticket added
 * under the cookie name. Signing out clears the cookie and redirects to the URL with that
 * parameter removed.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.Web.Security;
using System.Runtime.CompilerServices;
using System.Security.Principal;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Microsoft.VisualBasic;

namespace CookielessAuthentication
{
  public class SignIn : UserControl
  {
    private LinkButton _SignOutButton;
    private LinkButton _SignInButton;
    private HtmlTable _AnonymousControls;
    private TextBox _PasswordTextBox;
    private Label _UsernameLabel;
    private RegularExpressionValidator _UsernameValidator;
    private RegularExpressionValidator _PasswordValidator;
    private TextBox _UsernameTextBox;
    private HtmlTable _AuthenticatedControls;

#region " Web Form Designer Generated Code "

    //This call is required by the Web Form Designer.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
    }

    /// <summary>
    /// Each control property has a plain getter and a setter locked on the instance by
    /// MethodImplOptions.Synchronized.
    /// </summary>
    protected virtual HtmlTable AnonymousControls
    {
      get
      {
        return this._AnonymousControls;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._AnonymousControls = value;
      }
    }

    protected virtual HtmlTable AuthenticatedControls
    {
      get
      {
        return this._AuthenticatedControls;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._AuthenticatedControls = value;
      }
    }

    protected virtual LinkButton SignOutButton
    {
      get
      {
        return this._SignOutButton;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        // The handler is detached from the old button before the new one is attached, so replacing
        // the button leaves exactly one Click subscription.
        if (this._SignOutButton != null){
          this._SignOutButton.Click -= new EventHandler(this.SignOutButton_Click);
        }
        this._SignOutButton = value;
        if (this._SignOutButton != null){
          this._SignOutButton.Click += new EventHandler(this.SignOutButton_Click);
        }
      }
    }

    private object designerPlaceholderDeclaration;

    protected virtual TextBox UsernameTextBox
    {
      get
      {
        return this._UsernameTextBox;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._UsernameTextBox = value;
      }
    }

    protected virtual TextBox PasswordTextBox
    {
      get
      {
        return this._PasswordTextBox;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._PasswordTextBox = value;
      }
    }

    protected virtual LinkButton SignInButton
    {
      get
      {
        return this._SignInButton;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        if (this._SignInButton != null){
          this._SignInButton.Click -= new EventHandler(this.SignInButton_Click);
        }
        this._SignInButton = value;
        if (this._SignInButton != null){
          this._SignInButton.Click += new EventHandler(this.SignInButton_Click);
        }
      }
    }

    protected virtual RegularExpressionValidator UsernameValidator
    {
      get
      {
        return this._UsernameValidator;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._UsernameValidator = value;
      }
    }

    protected virtual RegularExpressionValidator PasswordValidator
    {
      get
      {
        return this._PasswordValidator;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._PasswordValidator = value;
      }
    }

    protected virtual Label UsernameLabel
    {
      get
      {
        return this._UsernameLabel;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._UsernameLabel = value;
      }
    }

#endregion

    /// <summary>
    /// Init and Load are hooked here, so InitializeComponent runs before Page_Load on every
    /// request.
    /// </summary>
    public SignIn()
    {
      this.Init += new EventHandler(this.Page_Init);
      this.Load += new EventHandler(this.Page_Load);
    }

    void Page_Init(object sender, EventArgs e)
    {
      InitializeComponent();
    }

    void Page_Load(object sender, EventArgs e)
    {
      // Request.IsAuthenticated is also true when Global set the user from a ticket in the query
      // string.
      if (Request.IsAuthenticated)
      {
        this.AnonymousControls.Visible = false;
        this.AuthenticatedControls.Visible = true;
        UsernameLabel.Text = this.Context.User.Identity.Name;
      }
      else
      {
        this.AnonymousControls.Visible = true;
        this.AuthenticatedControls.Visible = false;
      }
    }

    private void SignInButton_Click(object sender, EventArgs e)
    {
      bool formValid = true;

      // Only validators whose ControlToValidate is found inside this control are run. Validators
      // for other controls on the page neither block nor affect sign-in.
      foreach(BaseValidator bv in Page.Validators)
      {
        if (FindControl(bv.ControlToValidate) != null){                
          bv.Validate();
          if (!bv.IsValid){
            formValid = false;
          }
        }
      }

      if (formValid){
        // Failed credentials do nothing: no cookie is set, no redirect happens, and the form is
        // shown again.
        if(FormsAuthentication.Authenticate(UsernameTextBox.Text, 
                                            PasswordTextBox.Text)){
          FormsAuthentication.SetAuthCookie(UsernameTextBox.Text, 
                                            true);
          // This ticket is separate from the persistent cookie. It is not persistent and expires
          // 30 minutes after it is issued.
          FormsAuthenticationTicket authTicket = new FormsAuthenticationTicket(UsernameTextBox.Text, false, 30);
          string authTicketString = FormsAuthentication.Encrypt(authTicket);
          StringBuilder appendedQsStringBuilder = new StringBuilder(Request.Url.PathAndQuery);
          
          // For example, /default.aspx becomes /default.aspx?NAME=enc and /default.aspx?a=1
          // becomes /default.aspx?a=1&NAME=enc, with the encrypted ticket URL-encoded.
          if (appendedQsStringBuilder.ToString().IndexOf("?") == -1){
            appendedQsStringBuilder.Append("?");
          }
          else
          {
            appendedQsStringBuilder.Append("&");
          }
          appendedQsStringBuilder.Append(FormsAuthentication.FormsCookieName);
          appendedQsStringBuilder.Append("=");
          appendedQsStringBuilder.Append(HttpUtility.UrlEncode(authTicketString));

          // Redirect(url) ends the response here, so the browser reloads the page with the ticket
          // in its URL.
          Response.Redirect(appendedQsStringBuilder.ToString());
        }
      }
    }

    private void SignOutButton_Click(object sender, EventArgs e)
    {
      FormsAuthentication.SignOut();

      // The URL is rebuilt from LocalPath and every query key except the forms cookie name,
      // matched ordinally and so case-sensitively. Each key and value is URL-encoded again. For
      // example, /p.aspx?a=1&NAME=x becomes /p.aspx?a=1, and /p.aspx?NAME=x becomes /p.aspx.
      StringBuilder rewrittenQsStringBuilder = new StringBuilder(Request.Url.LocalPath);
      bool isFirstParameter = true;

      foreach (string key in Request.QueryString.AllKeys){
        if (String.CompareOrdinal(key,FormsAuthentication.FormsCookieName)!=0)
        {
          if(isFirstParameter){
            rewrittenQsStringBuilder.Append("?");
            isFirstParameter = false;
          }
          else
          {
            rewrittenQsStringBuilder.Append("&");
          }
          rewrittenQsStringBuilder.Append(HttpUtility.UrlEncode(key));
          rewrittenQsStringBuilder.Append("=");
          rewrittenQsStringBuilder.Append(HttpUtility.UrlEncode(Request.QueryString[key]));
        }
      }

      Response.Redirect(rewrittenQsStringBuilder.ToString());
    }
  }
}
