Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Media
'''<summary>
'''Модуль игровых ресурсов
'''</summary>
Module ResursGame
    ''' <summary>
    ''' The settings file sits in the current user's application data folder, so each Windows user
    ''' gets a separate file.
    ''' </summary>
    Public FilR As New IniFile(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData, Environment.SpecialFolderOption.Create), "hgb.ini"))
    '''<summary>
    '''Ссылка на полную версию уже открыта, значок больше не показываем
    '''</summary>
    Public Mag As Boolean = False
    '''<summary>
    '''Глобальные переменные текстур
    '''</summary>
    Public PoleT, PanelT, AllT, MenuT, WinT, HelpT, DlT As Texture2D
    '''<summary>
    '''Глобальные переменные звука
    '''</summary>
    Public EndS, ArmorS, ShotS, ShotmS, BonusS, BahS, upS As SoundEffect
    Public TankS As SoundEffect
    ''' <summary>
    ''' This is an instance rather than a plain effect, so the running engine sound can be stopped
    ''' when a level ends or is lost.
    ''' </summary>
    Public MotorT As SoundEffectInstance
    '''<summary>
    '''Глобальная переменная для шрифта
    '''</summary>
    Public sFs As SpriteFont
End Module
