<%@ WebHandler Language="VB" Class="DiaryWebService.Diary" %>
