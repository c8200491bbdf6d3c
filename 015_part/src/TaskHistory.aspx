<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/Main.master" StylesheetTheme="BlackGlass" CodeFile="TaskHistory.aspx.vb" Inherits="TaskHistory" %>
<%@ Register Namespace="DevExpress.XtraCharts.Web" TagPrefix="dxcharts" Assembly="DevExpress.XtraCharts.v7.3.Web" %>
<%@ Register Namespace="DevExpress.XtraCharts" TagPrefix="dxcharts" Assembly="DevExpress.XtraCharts.v7.3" %>
<%@ Register Namespace="DevExpress.Web.ASPxGridView" TagPrefix="dxwgv" Assembly="DevExpress.Web.ASPxGridView.v7.3" %>
<%@ Register Namespace="DevExpress.Web.ASPxPivotGrid" TagPrefix="dxwpg" Assembly="DevExpress.Web.ASPxPivotGrid.v7.3" %>
<%@ Register Namespace="DevExpress.Web.ASPxEditors" TagPrefix="dxe" Assembly="DevExpress.Web.ASPxEditors.v7.3" %>
<%@ Register Namespace="DevExpress.Web.ASPxPopupControl" TagPrefix="dxpc" Assembly="DevExpress.Web.v7.3" %>


<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" Runat="Server">
    <asp:SqlDataSource ID="dsHistory" runat="server" 
        ConnectionString="<%$ ConnectionStrings:IssueTrackingConnectionString %>" 
        SelectCommand="SELECT     HistoryLog.ID, HistoryLog.TaskID, HistoryLog.LogText, 
HistoryLog.LogDate, HistoryLog.Comment, (Substring(HistoryLog.Comment, 0, 150) ) as ShortComment, HistoryLog.TaskVer, Tasks.CreatedByID,
FirstName + ' ' + LastName as Who
FROM         HistoryLog , Tasks, Users"></asp:SqlDataSource>
    <asp:SqlDataSource ID="dsTasks" runat="server" ConnectionString="<%$ ConnectionStrings:IssueTrackingConnectionString %>"
        OldValuesParameterFormatString="original_{0}" SelectCommand="SELECT Tasks.ID, Tasks.TaskID, Tasks.VerID, Tasks.Title, Tasks.StatusID, Tasks.CreatedByID, Tasks.Date, Tasks.Description, Tasks.StartDate, Tasks.EndDate, Users.FirstName + ' ' + Users.LastName AS AssignedTo FROM Tasks INNER JOIN Users ON Tasks.AssignedToID = Users.ID"></asp:SqlDataSource>
    <%= Session("ID") %>
    <dxe:ASPxLabel  ID="lblLogin" runat="server" Text="Tasks \ History" Font-Bold="True" Font-Size="11pt">
    </dxe:ASPxLabel>
                                                </td>
                                                <td align="right">
                                                    <dxe:ASPxHyperLink ID="hlHelp" runat="server" NavigateUrl="http://www.itm-vendor.example/Products/ITM/Documentation.aspx"
        Target="_blank" Text="Online Help">
    </dxe:ASPxHyperLink>
    <asp:DetailsView ID="dvEdit" runat="server" AutoGenerateRows="False" BorderStyle="None"
        BorderWidth="0px" DataKeyNames="ID" DataSourceID="dsTasks" DefaultMode="Edit"
        Font-Size="8pt" GridLines="None" Height="100px" Width="100%">
        <Fields>
            <asp:TemplateField HeaderText="Task ID:&nbsp;" InsertVisible="False" SortExpression="TaskID">
                <EditItemTemplate>
                                            <dxe:ASPxLabel ID="lblTaskID" runat="server" Text='<%# Eval("TaskID") %>'>
                                            </dxe:ASPxLabel>
                                        
                </EditItemTemplate>
                <HeaderStyle Height="20px" HorizontalAlign="Right" Width="100px" />
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Current Owner:&nbsp;" SortExpression="AssignedTo">
                <EditItemTemplate>
                                            <dxe:ASPxLabel ID="lblAssignedTo" runat="server" Text='<%# Eval("AssignedTo") %>'>
                                            </dxe:ASPxLabel>
                                        
                </EditItemTemplate>
                <HeaderStyle Height="20px" HorizontalAlign="Right" Width="100px" />
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Title:&nbsp;" SortExpression="Title">
                <EditItemTemplate>
                                            <dxe:ASPxLabel ID="lblTitle" runat="server" Text='<%# Eval("Title") %>'>
                                            </dxe:ASPxLabel>
                                        
                </EditItemTemplate>
                <HeaderStyle Height="20px" HorizontalAlign="Right" Width="100px" />
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Description:&nbsp;" SortExpression="Description">
                <EditItemTemplate>
                                            <dxe:ASPxLabel ID="lblDescription" runat="server" EncodeHtml="False" Text='<%# Eval("Description") %>'
                                                OnDataBinding="lblDescription_DataBinding">
                                            </dxe:ASPxLabel>
                                        
                </EditItemTemplate>
                <HeaderStyle Height="20px" HorizontalAlign="Right" VerticalAlign="Top" Width="100px" />
                <ItemStyle VerticalAlign="Top" />
            </asp:TemplateField> 
            <asp:TemplateField HeaderText="Separator" SortExpression="Separator" ShowHeader="False">
                <EditItemTemplate>
                   </table> <!--Separator-->
                    </td>
                    <td>
                   <table width="100%"> 
                </EditItemTemplate>
            </asp:TemplateField>
        </Fields>
    </asp:DetailsView>
                            <dxwgv:ASPxGridView ID="ASPxGridView1" ClientInstanceName="grid" runat="server" AutoGenerateColumns="False"
        DataSourceID="dsHistory" CssFilePath="~/App_Themes/BlackGlass/{0}/styles.css"
        CssPostfix="BlackGlass" Width="100%" KeyFieldName="ID"  PreviewFieldName="ShortComment">
        <Images ImageFolder="~/App_Themes/BlackGlass/{0}/">
        </Images>
        <Settings ShowPreview="true" />
        <Styles CssFilePath="~/App_Themes/BlackGlass/{0}/styles.css" CssPostfix="BlackGlass">
            <Header ImageSpacing="5px" SortingImageSpacing="5px">
            </Header>
        </Styles>
        <Columns>
            <dxwgv:GridViewDataTextColumn FieldName="ID" ReadOnly="True" Visible="False" VisibleIndex="0">
                <EditFormSettings Visible="False" />                
            </dxwgv:GridViewDataTextColumn>
            <dxwgv:GridViewDataTextColumn FieldName="TaskID" Visible="False" VisibleIndex="0">
            </dxwgv:GridViewDataTextColumn>
            <dxwgv:GridViewDataTextColumn Caption="Who" FieldName="Who" VisibleIndex="0" Width="100px">
            </dxwgv:GridViewDataTextColumn>
            <dxwgv:GridViewDataDateColumn Caption="When" FieldName="LogDate" VisibleIndex="1" Width="10px">
                <PropertiesDateEdit DisplayFormatString="dd/MM/yyyy  HH:mm" EditFormat="DateTime">
                </PropertiesDateEdit>
            </dxwgv:GridViewDataDateColumn>
            <dxwgv:GridViewDataTextColumn Width="300px" Caption="Event" FieldName="LogText" VisibleIndex="2">
                <DataItemTemplate>
                                            <a href="#" onclick="OnMoreInfoClick(this, '<%# HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(SQLexec.GetName(Eval("Comment"))).Replace(vbLf,"<br>").Replace(vbCr,""))) %>');">
                                                <%# Eval("LogText") %>
                                            </a>
                                        
                </DataItemTemplate>
            </dxwgv:GridViewDataTextColumn>
            <dxwgv:GridViewDataTextColumn Caption="Event Details" FieldName="Comment" Visible="False"
                VisibleIndex="2">
            </dxwgv:GridViewDataTextColumn>
        </Columns>
        <Templates>
            <PreviewRow>
                                        <%# TaskHistory.FormatExtension(Eval("ShortComment")) %>
                                    
            </PreviewRow> 
            
        </Templates>
    </dxwgv:ASPxGridView>
                        </td>
                    </tr>
                </table>
                
            </td>
        </tr>
    </table>
    <dxpc:ASPxPopupControl ClientInstanceName="popup" ID="popup" runat="server" EnableClientSideAPI="true" AllowDragging="true" 
                    Width="300px" PopupHorizontalAlign="OutsideRight" HeaderText="Coment">
                    <Controls>
                        <dxe:ASPxLabel  ID="edAddress" ClientInstanceName="edAddress" runat="server" Width="100%" EnableClientSideAPI="true">
                        </dxe:ASPxLabel >
                    </Controls>
                </dxpc:ASPxPopupControl>
</asp:Content>
