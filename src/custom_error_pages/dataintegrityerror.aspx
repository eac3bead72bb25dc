<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="dataintegrityerror.aspx.vb" Inherits="error_dataintegrityerror" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
<script type="text/javascript" src="/App_JScript/jquery-1.12.4.min.js"></script>
    <title></title>
    <asp:Literal ID="litHead" runat="server" />
    <telerik:RadCodeBlock runat="server">
        <script type="text/javascript">
            PasswordStateSessionId = '<%: Session("UserID") %>';
        </script>
    </telerik:RadCodeBlock>
</head>
<body>
    <form id="form1" runat="server">
      <telerik:RadScriptManager ID="RadScriptManager1" runat="server"></telerik:RadScriptManager>    
   <div id="outerPageContainer" class="outerPageContainer">
    <telerik:RadAjaxPanel runat="server" Width="100%" Height="100%" ID="MainPanel" CssClass="mainPanel">
    <div id="innerPageContainer" class="innerPageContainer" style="overflow: auto; display: none;">
        <div id="paddingContainer" class="paddingContainer">
         <div class="title"><asp:Image ID="Image2" runat="server" ImageUrl="~/images/black-error-16.png" ImageAlign="baseline" />&nbsp;Database Integrity Error</div> 
    <div class="line" style="width: 260px;"></div>  
        <br />
        <table border="0" cellpadding="0" cellspacing="0">
        <tr>
        <td>
            <asp:Label ID="DescriptionLabel" runat="server"></asp:Label>
            This issue can caused by your session on the Passwordstate web site prematurely ending (which may indicate an issue on your web server), or possibly by modifications being made directly to the Passwordstate database (outside of the Passwordstate application).
            <br /><br />
            <strong>Debug Information:</strong><br />
            <asp:Label ID="DebugLabel" runat="server"></asp:Label>
        </td>
      </tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
      <tr>
        <td>Please contact a Security Administrator of Passwordstate, or a support team member of CybeNex to investigate.</td>
      </tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
      <tr>
        <td><strong>Please Note:</strong> Your session on Passwordstate has been deliberately ended, and any further activity will cause errors to be displayed on the screen.</td>
      </tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
      <tr>
        <td>We apologise for the inconvenience.</td>
      </tr>
      <tr>
        <td>&nbsp;</td>
      </tr>
    </table>        
        </div>
        </div>
        </telerik:RadAjaxPanel>
    </div>
    </form>
</body>
</html>
