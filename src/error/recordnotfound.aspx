<%@ Page Language="C#" AutoEventWireup="false" Inherits="error_recordnotfound" %>
<!DOCTYPE html>
<html>
<head><title>Record Not Found</title></head>
<body>
    <h2>Record Not Found</h2>
    <p>The record that was asked for could not be found.</p>
    <p><asp:Label ID="FunctionCall" runat="server" /></p>
</body>
</html>
