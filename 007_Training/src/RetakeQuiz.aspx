<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.RetakeQuiz" %>
