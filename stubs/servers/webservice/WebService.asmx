<%@ WebService Language="VB" Class="DiaryWebService.WebService" %>
