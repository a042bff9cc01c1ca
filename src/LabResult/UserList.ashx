<%@ WebHandler Language="VB" Class="LabResult_UserList" %>
