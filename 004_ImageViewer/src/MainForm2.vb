' Declares the designer-managed part of the MainForm2 window. It holds references to the window's
' menus, context menus, timer, file dialog, text box and picture box, plus a large set of
' per-window and Shared state fields. It also declares Win32 entry points for drawing onto a
' layered window. Because the class is Partial, the compiler merges these declarations with every
' other Partial MainForm2 block, so Handles clauses in any part can bind to these WithEvents
' controls and every part shares the same fields. The Win32 functions form one pipeline: get a
' screen DC, create a compatible memory DC, select a bitmap into it, push it to the window with
' UpdateLayeredWindow, then release everything in reverse. Apart from one field initializer,
' nothing here runs code; the fields only carry state between event handlers.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Components placed in this container are disposed together with the form. A component created
    ''' in code that is not added here has to be disposed separately.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses. Assigning a new control to one of
    ''' these fields detaches the handlers from the old instance and attaches them to the new one.
    ''' The designer maintains these declarations, so hand edits can be lost when the form is
    ''' regenerated.
    ''' </summary>
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _opaqueMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When code changes Text, TextChanged is raised just as it is for typing, so a handler on this
    ''' box also runs for programmatic updates.
    ''' </summary>
    Friend WithEvents _pathTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop. Ticks therefore
    ''' never overlap each other or other UI handlers, and a slow handler delays the next tick
    ''' instead of letting several pile up.
    ''' </summary>
    Friend WithEvents _layerTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click only for a control whose ContextMenuStrip property
    ''' points at it. Pointing that property at a different strip declared here changes which menu
    ''' the next right-click shows, without rebuilding any items.
    ''' </summary>
    Friend WithEvents _slideContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _endSlideshowMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Items that appear to mirror one another in different menus, such as this one and
    ''' _numberShowMenuItem, keep separate Checked states. Setting Checked on one leaves the other
    ''' unchanged, so both have to be updated together.
    ''' </summary>
    Friend WithEvents _showNumberMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _onceOnlyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fullScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _numberToCenterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _numberToBottomRightMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _waitContextMenu As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ToolStripMenuItem with Enabled set to False is still shown, greyed, and raises no Click.
    ''' An entry can therefore report status without acting when picked.
    ''' </summary>
    Friend WithEvents _loadingInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rightClickMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _preparingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _waitMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators take no clicks, but they stay in the Items collection. They therefore count
    ''' toward Items.Count and shift the index of every item after them.
    ''' </summary>
    Friend WithEvents _separator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _cropContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _cropSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _restoreOriginalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _stopCropMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cropCloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _messageHideMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dummyContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _easyContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _easyOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyLargeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _easyLoadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyPrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _easyCloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyHideMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyFullMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easySettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyHelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyManualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _capturePrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripItem can belong to only one strip at a time, and adding an item to a second menu
    ''' removes it from the first. Any entry shown in more than one context menu therefore needs its
    ''' own instance, as with these numbered duplicates.
    ''' </summary>
    Friend WithEvents _rightClickMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' One handler can serve both copies by naming both events in its Handles clause, as in Handles
    ''' _preparingMenuItem.Click, _preparingMenuItem2.Click. A click on a copy reaches no code that
    ''' is attached only to the original.
    ''' </summary>
    Friend WithEvents _preparingMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _waitMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _noneContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _doSomethingMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Assigning a bitmap to PictureBox.Image does not transfer ownership. Replacing or clearing
    ''' Image leaves the old bitmap undisposed, so whoever created it still has to dispose it.
    ''' </summary>
    Friend WithEvents _barPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _secondDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _originalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _largeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showRightMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showLeftMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showCenterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _displaySettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mainDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dialogOnImageScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dialogSeparateScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Screen.AllScreens is zero-based, and its length changes when monitors are attached or
    ''' removed. An index kept from an earlier call can therefore be out of range later.
    ''' </summary>
    Friend WithEvents _subDisplaySelectMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay3MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay4MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay5MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay6MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _subDisplay7MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _switchToFullMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _settingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyButtonMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _versionInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _softwareNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _installerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _versionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _createdDateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _installDateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _copyrightMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _imageFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _folderNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _imageDetailsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _renameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _loadAnotherMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Directory.GetFiles returns names in no guaranteed order. Any listing that must be ordered
    ''' has to be sorted explicitly after the call.
    ''' </summary>
    Friend WithEvents _loadFolderAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _messageHide00MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _manualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sizeTestMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _startupPathMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _errorLogStartMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' File.Delete raises no error when the file is already gone. It throws
    ''' DirectoryNotFoundException when the folder in the path does not exist.
    ''' </summary>
    Friend WithEvents _errorLogDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _resetDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _imageTestMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dummyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exitVersionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _circleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _circle7MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _listShowFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _listSlowShowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _circleCenterInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _circleFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sideBySideOriginalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Plain string comparison orders character by character, so "img10" sorts before "img2". A
    ''' name order that treats digits as numbers needs its own comparer.
    ''' </summary>
    Friend WithEvents _nameOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sizeOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _createdOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _updatedOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' On .NET Framework, two System.Random instances created within the same clock tick get the
    ''' same time-based seed and produce identical sequences. Reusing one instance avoids repeated
    ''' shuffles.
    ''' </summary>
    Friend WithEvents _randomOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _incrementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count12MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count6MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count5MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Fitting an image inside an area takes the smaller of the two ratios. For a 4000x3000 image
    ''' in a 1920x1080 area, Min(1920/4000, 1080/3000) = Min(0.48, 0.36) = 0.36, which gives
    ''' 1440x1080.
    ''' </summary>
    Friend WithEvents _fitSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _loadImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _enlargeContextMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _desktopOverflowMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Form.TopMost raises the window above every non-topmost window. Two topmost windows still
    ''' order between themselves by activation.
    ''' </summary>
    Friend WithEvents _topmostMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _confirmSoundMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _cropAndSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _textComposeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _textNoOverflowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _textCompose2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _textCompositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cropMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _screenCaptureMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _continuousCaptureMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer counts Interval in milliseconds. Ticks of one, two and five seconds
    ''' correspond to 1000, 2000 and 5000.
    ''' </summary>
    Friend WithEvents _everySecondMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _every2SecondsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _every5SecondsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveShapeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' File.Move throws IOException when the destination name already exists, and it fails while
    ''' another handle keeps the source open, as an unreleased Image.FromFile does.
    ''' </summary>
    Friend WithEvents _renameFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _restoreBeforeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator3a As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _separator4b As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _aaaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aaaSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _aSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _aMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _item6MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityAutoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityNormalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityMosaicMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityLowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityHighMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityEnlargeHigh1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityEnlargeHigh2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityShrinkHigh1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _qualityShrinkHigh2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _extremeCorrectMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _shapeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _blurMsgMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _blurMsg2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _eraseSameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rectangleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _circleShapeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _edgeBlurMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _circleBlurMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayExistsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _normalDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _multiDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _punchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cutByShapeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _reverseCutByShapeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _minTransparencyMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DragEnter and DragDrop fire only on a control whose AllowDrop is True. The drop is also
    ''' refused unless DragEnter sets an Effect other than None.
    ''' </summary>
    Friend WithEvents _dragDropMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _shapeInitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _trumpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _ballMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _semiTransparentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _punchSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _keepMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolStripItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolStripItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tracingPaperMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _doodleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _doodleLoadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _doodleOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _sizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _desktopSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _originalSizeMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size400MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size280MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size200MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size140MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size100MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size70MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size50MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size35MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _size25MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rotateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rotate0MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Image.RotateFlip with Rotate90FlipNone turns the image clockwise and swaps its dimensions,
    ''' so a 640x480 image becomes 480x640. Any stored width and height must then be swapped too.
    ''' </summary>
    Friend WithEvents _rotateRight90MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rotate180MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rotateLeft90MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' RotateNoneFlipX mirrors left to right in place. Applying it twice restores the original
    ''' image.
    ''' </summary>
    Friend WithEvents _mirrorMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' An image rotated by an arbitrary angle needs a bounding box of |w cos| + |h sin| by |w sin|
    ''' + |h cos|. At 30 degrees, 640x480 needs about 794x736.
    ''' </summary>
    Friend WithEvents _arbitraryRotateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clockwiseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _counterClockwiseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tooSmallMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _minSize96MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _minSize200MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _minSize300MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' An animated GIF reports its frame count through Image.GetFrameCount(FrameDimension.Time).
    ''' SelectActiveFrame changes which frame the same Image object draws.
    ''' </summary>
    Friend WithEvents _animeGifMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _reduceColorsSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _gridMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _biggerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _alwaysOriginalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _slideshowThinMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cornerTriangleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _noOverflowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mangaModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _viewerTrayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _shapeUnusableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorChangeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorChangeOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorNormalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorBlackWhiteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorSepiaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _colorFixedStartupMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Bitmap.MakeTransparent(color) clears only pixels exactly equal to that color. A neighbour
    ''' that is one step off in any channel stays opaque.
    ''' </summary>
    Friend WithEvents _colorToTransparentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator5b As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' On an analog face, the second hand turns 6 degrees per second (15 s gives 90) and the hour
    ''' hand 30 degrees per hour plus 0.5 per minute (3:30 gives 105).
    ''' </summary>
    Friend WithEvents _clockMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clockShowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _recommendedClockMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _clockScaleMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' In DateTime format strings, "HH" is the 24-hour clock and "hh" the 12-hour clock, so 15:05
    ''' formats as 15 or 03 depending on which is used.
    ''' </summary>
    Friend WithEvents _clockDigitalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clockSecondHandMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clockDateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _clockFastMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _clockShortcutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _slideshowConfigMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _slideshowConfig1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tagStartMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _starAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _star1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _star2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _star3MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _star4MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _star5MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _forwardOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _reverseOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _onceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _numberShowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _numberCenterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _numberBottomRightMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _wholeScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _slideshowUnusableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _transparencyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _thinMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _darkMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueNormalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueColorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueWhiteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueBlackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueGrayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _maximizeTransparentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tracingPaperHereMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _doodleTransparencyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator3c As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' File.Delete removes a file permanently. Sending it to the Recycle Bin needs
    ''' My.Computer.FileSystem.DeleteFile with RecycleOption.SendToRecycleBin.
    ''' </summary>
    Friend WithEvents _deleteToTrashMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Environment.GetFolderPath(SpecialFolder.Desktop) gives the desktop folder. File.Copy without
    ''' its overwrite argument throws IOException when the target name already exists.
    ''' </summary>
    Friend WithEvents _copyToDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' In a PrintDocument PrintPage handler, page bounds and margins are in hundredths of an inch,
    ''' so an image placed in pixels needs scaling to fit the page.
    ''' </summary>
    Friend WithEvents _printMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _hideScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _normalContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _list36RingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _ringDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _list36ShowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _semiTransparentPasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOnlyContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _simpleModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOnlyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeDisplayOnlyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _otherDisplayOnlyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOnlyModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOnlySwitchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _simpleSwitchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showCommandListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showCommandList7MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _fullModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Cursor.Position is in screen coordinates. It needs PointToClient before being compared with
    ''' positions inside this form.
    ''' </summary>
    Friend WithEvents _cursorChaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cursorChase2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyHelpMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyHelpShowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _savePositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _savePositionDMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _cursorChaseEMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _savePosition7MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyIconMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _easyIcon1MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Microsoft.Win32.SystemEvents.DisplaySettingsChanged is a static event. A form that
    ''' subscribes to it stays referenced until it removes its handler.
    ''' </summary>
    Friend WithEvents _displayChangeMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Every field below starts at its type's default until assigned: 0 for numbers, False for
    ''' Boolean, Nothing for strings, arrays, bitmaps and fonts, and DateTime.MinValue for dates.
    ''' </summary>
    Public _pageIndex As Integer
    ''' <summary>
    ''' While still DateTime.MinValue, any interval measured from this value is enormous, so a check
    ''' such as "enough time has passed" succeeds on first use.
    ''' </summary>
    Private _lastActionTime As DateTime
    ''' <summary>
    ''' These anchor values start at 0. Integer division by a zero width or height with \ throws
    ''' DivideByZeroException, while / converts to Double and yields Infinity or NaN.
    ''' </summary>
    Private _anchorLeft As Integer
    Private _anchorTop As Integer
    Private _anchorWidth As Integer
    Private _anchorHeight As Integer
    ''' <summary>
    ''' Public fields such as this one can be written by any code holding the form, and the form
    ''' gets no notification of the change.
    ''' </summary>
    Public CompactMode As Boolean
    Public IsDirty As Boolean
    Private SuppressRedraw As Boolean
    Public Dormant As Boolean
    ''' <summary>
    ''' Offsets go negative when a larger image is shifted left or up. A 1000-pixel image kept
    ''' covering an 800-pixel area needs an offset between -200 and 0.
    ''' </summary>
    Private _offsetX As Integer
    Private _offsetY As Integer
    Private _cropLeft As Integer
    Private _cropTop As Integer
    ''' <summary>
    ''' Until assigned, this holds 0. Floating-point division by it does not throw: 640 / 0F gives
    ''' Infinity and 0 / 0F gives NaN. Passing either result to CInt then throws OverflowException.
    ''' </summary>
    Private _scaleFactor As Single
    ''' <summary>
    ''' This is Nothing until assigned. Len() returns 0 for Nothing, but .Length on it throws
    ''' NullReferenceException.
    ''' </summary>
    Private _currentFilePath As String
    Private _isDraggingLeft As Boolean
    ''' <summary>
    ''' This is a different field from the Public IsDirty above. Visual Basic identifiers are
    ''' case-insensitive, so only the leading underscore separates the two, and renaming one to the
    ''' other's spelling in any casing produces a duplicate declaration. The same holds for other
    ''' pairs here, such as _isLoading and IsLoading, _isBusy and IsBusy, and _isHidden and
    ''' IsHidden.
    ''' </summary>
    Private _isDirty As Boolean
    Public Suspended As Boolean
    ''' <summary>
    ''' _isDraggingImage, _isDragging, IsDragging and IsDragging2 are separate flags. Setting one
    ''' leaves the others untouched.
    ''' </summary>
    Public _isDraggingImage As Boolean
    Private _isDragging As Boolean
    Private _centerX As Integer
    ''' <summary>
    ''' This field is distinct from _frameCounter further down. A change to one is not reflected in
    ''' the other.
    ''' </summary>
    Private _frameCount As Integer
    Public _isCircleMode As Boolean
    Public _isPunchMode As Boolean
    Public IsEditing As Boolean
    Public ImagesChanged As Boolean
    ''' <summary>
    ''' Bitmaps hold GDI+ resources. Dispose the previous bitmap before assigning a new one to this
    ''' field or to the other Bitmap fields, or the handle is kept until finalization.
    ''' </summary>
    Public PreviewImage As Bitmap
    Public _isImageFlipped As Boolean
    ''' <summary>
    ''' With Visual Basic's default overflow checking, Integer arithmetic on image sizes can throw.
    ''' For example, 30000 * 30000 * 4 exceeds Integer.MaxValue and raises OverflowException unless
    ''' an operand is widened to Long first.
    ''' </summary>
    Public ImageWidth As Integer
    Public ImageHeight As Integer
    ''' <summary>
    ''' Shared fields hold a single value for every MainForm2 instance, so a change made through one
    ''' window is seen by all of them.
    ''' </summary>
    Public Shared CheckpointIndex As Integer
    Public Shared CenterIndex As Integer
    Public Shared AllItemsMode As Boolean
    ''' <summary>
    ''' Visual Basic Mod keeps the sign of the dividend, so -90 Mod 360 is -90. Normalizing an angle
    ''' into 0 to 359 needs ((a Mod 360) + 360) Mod 360.
    ''' </summary>
    Public _rotationAngle As Integer
    Public _currentFolder As String
    ''' <summary>
    ''' DateTime comparison looks only at Ticks and ignores Kind. A local time from
    ''' File.GetLastWriteTime and a UTC time from GetLastWriteTimeUtc compare as if they were the
    ''' same zone.
    ''' </summary>
    Public _fileModifiedTime As DateTime
    Public IsHoverActive As Boolean
    Private _isLayeredWindowReady As Boolean
    Public HasCropped As Boolean
    Public IsLayoutDirty As Boolean
    Public _hasPendingClick As Boolean
    Public _borderWidth As Integer
    Public _isRandomOrder As Boolean
    Public _isEdgeSnapEnabled As Boolean
    Public _isOnceOnly As Boolean
    Public _edgeMode As Integer
    ''' <summary>
    ''' These two fields and _lastClickX2/_lastClickY2 are separate pairs. Updating one pair does
    ''' not move the other.
    ''' </summary>
    Public _lastClickX As Integer
    Public _lastClickY As Integer
    Public IsImageLoaded As Boolean
    Public _isPageTurned As Boolean
    Private _anchorX As Integer
    Private _anchorY As Integer
    Private _isMouseDown As Boolean
    Private _dragCounter As Integer
    ''' <summary>
    ''' Nothing ties Left to be below Right. After a drag to the left, Left 200 and Right 50 give
    ''' Right - Left = -150, and Rectangle.FromLTRB then produces a negative width.
    ''' </summary>
    Private SelectionLeft As Integer
    Private SelectionRight As Integer
    Private SelectionTop As Integer
    Private SelectionBottom As Integer
    ''' <summary>
    ''' (Left + Right) \ 2 truncates, while CInt((Left + Right) / 2) rounds halves to even. With 5
    ''' and 0, \ gives 2 and CInt(2.5) also gives 2, but with 7 and 0 CInt(3.5) gives 4 where \
    ''' gives 3.
    ''' </summary>
    Private SelectionCenterX As Integer
    Private SelectionCenterY As Integer
    Private _captureY As Integer
    Private _tickCount As Integer
    ''' <summary>
    ''' Timer.Interval rejects values below 1 with ArgumentOutOfRangeException. A count left at its
    ''' default 0 cannot be assigned to Interval directly.
    ''' </summary>
    Private _tickInterval As Integer
    Public IsActive As Boolean
    Private IsSuspended As Boolean
    ''' <summary>
    ''' This is per form, while the Private Shared IsLoading further down holds one value for all
    ''' forms.
    ''' </summary>
    Private _isLoading As Boolean
    ''' <summary>
    ''' Until assigned this is Nothing, and Path.Combine or File.AppendAllText given Nothing throws
    ''' ArgumentNullException.
    ''' </summary>
    Public _logFilePath As String
    Public _pendingText As String
    ''' <summary>
    ''' The Font constructor throws ArgumentException for a size of 0 or less, so this value must be
    ''' set before any font is built from it.
    ''' </summary>
    Public _fontSize As Single
    Public _isSizeFixed As Boolean
    Public _isCornerButtonShown As Boolean
    Private _colorMode As Integer
    ''' <summary>
    ''' This array is Nothing until created, and reading Length or an element before then throws.
    ''' Once created, its size is fixed unless it is ReDim'd.
    ''' </summary>
    Private _gammaTable As Single()
    ''' <summary>
    ''' For Each over a Nothing array throws NullReferenceException, and UBound on Nothing throws
    ''' ArgumentNullException. An existing array with no elements gives UBound -1.
    ''' </summary>
    Private _fileNames As String()
    Private _isInitialized As Boolean
    Private _dragActive As Boolean
    Private _isCacheValid As Boolean
    Private _cacheTime As DateTime
    Private _isCacheBusy As Boolean
    ''' <summary>
    ''' These are Long constants. Under Option Strict On they need an explicit conversion such as
    ''' CInt wherever an Integer is required.
    ''' </summary>
    Private Const _alphaFormatFlag As Long = 2L
    ''' <summary>
    ''' Two and four are separate bits, so 2 Or 4 gives 6, and 6 And 4 gives 4 back. Each flag can
    ''' be tested on its own in a combined value.
    ''' </summary>
    Private Const _colorKeyFlag As Long = 4L
    ''' <summary>
    ''' _modeNone and _modeSingle are Byte while _modeDouble is Integer, so any expression combining
    ''' them is evaluated as Integer.
    ''' </summary>
    Public Const _modeNone As Byte = 0
    Public Const _modeSingle As Byte = 1
    ''' <summary>
    ''' The three constants cover 0, 1 and 2. A mode value outside that range matches none of them
    ''' in a Select Case.
    ''' </summary>
    Public Const _modeDouble As Integer = 2
    ''' <summary>
    ''' Stopwatch.ElapsedTicks counts at Stopwatch.Frequency, while DateTime and TimeSpan ticks are
    ''' 100 ns each. A value from one cannot be fed to the other without conversion.
    ''' </summary>
    Public ElapsedTicks As Long
    Public _createdTime As DateTime
    Public _isSlideshowPaused As Boolean
    Public UseSecondaryView As Boolean
    ''' <summary>
    ''' Environment.TickCount is an Integer that wraps to negative after about 24.9 days. Storing it
    ''' in a Long does not by itself extend that range.
    ''' </summary>
    Private _lastActivityMs As Long
    Private _isSplitView As Boolean
    Private _isHighlighted As Boolean
    ''' <summary>
    ''' These Integer coordinates are separate from the Point fields _mouseStart and _mouseEnd
    ''' further down. Setting one set leaves the other stale.
    ''' </summary>
    Private MouseStartX As Integer
    Private MouseStartY As Integer
    Private _lastX As Integer
    Private _lastY As Integer
    Private MouseEndX As Integer
    Private MouseEndY As Integer
    Private _isCropped As Boolean
    ''' <summary>
    ''' A file of 3,000,000,000 bytes fits here, but CInt on it throws OverflowException because it
    ''' exceeds Integer.MaxValue.
    ''' </summary>
    Private _totalBytes As Long
    Private _isHidden As Boolean
    ''' <summary>
    ''' DateTime.Now follows the local clock, which can move back at a daylight-saving change. An
    ''' interval between two stored times can therefore come out negative, whereas a Stopwatch does
    ''' not move with the clock.
    ''' </summary>
    Private _pendingTime As DateTime
    Private _timerStartTime As DateTime
    Private _isBlueHit As Boolean
    Private _nextTick As DateTime
    Private _prevTick As DateTime
    Public IsInitialized2 As Boolean
    Public _hasPendingFlag As Boolean
    Private _isDoubleClickPending As Boolean
    Public IsRefreshRequested As Boolean
    Private _isBlocked As Boolean
    Private _isRestoring As Boolean
    Private _lastPageIndex As Integer
    Private _pageCount As Integer
    Private _pageSizeMode As Integer
    Private _pageOffset As Integer
    ''' <summary>
    ''' Typed as Object, this needs CType or DirectCast under Option Strict On. Under Option Strict
    ''' Off, member calls on it are late-bound and fail only at run time.
    ''' </summary>
    Public _savedState As Object
    Public _isCaptureActive As Boolean
    Public _isSnapEnabled As Boolean
    Public _isMagnetEnabled As Boolean
    Private _retryCount As Integer
    Private _pendingPath As String
    Private _startedTime As DateTime
    Private _endedTime As DateTime
    ''' <summary>
    ''' The system thresholds for a double-click are SystemInformation.DoubleClickTime in
    ''' milliseconds and SystemInformation.DoubleClickSize in pixels.
    ''' </summary>
    Private _lastClickTime As DateTime
    Private _clickCount As Integer
    Private _lastClickX2 As Integer
    Private _lastClickY2 As Integer
    Private _isDoubleClick As Boolean
    Public IsBusy As Boolean
    ''' <summary>
    ''' A fade from 0 to 255 in five steps moves 255 \ 5 = 51 per step. With a step count of 0, that
    ''' division throws DivideByZeroException.
    ''' </summary>
    Private _fadeStep As Integer
    Private _fadeSteps As Integer
    Private _fadeAlpha As Integer
    ''' <summary>
    ''' Alpha values fit a Byte. CByte on 256 or on a negative value throws OverflowException, so
    ''' the result needs clamping to 0 through 255 first.
    ''' </summary>
    Private _fadeTarget As Integer
    Private _hasOffset As Boolean
    ''' <summary>
    ''' A box blur of radius r averages 2r + 1 pixels per axis. Radius 3 therefore reads 49 pixels
    ''' per output pixel in one 2D pass, or 14 in two separate passes.
    ''' </summary>
    Private _blurRadius As Integer
    Private _isBlurred As Boolean
    Private _isGridVisible As Boolean
    Private _isMuted As Boolean
    Private _outlineWidth As Integer
    Private _outlineHeight As Integer
    Private _clickArmed As Boolean
    Private _hoverX As Integer
    Private _hoverY As Integer
    Private _isToolbarHidden As Boolean
    Private _toolbarHeight As Integer
    Private _frameCounter As Integer
    Public _lineSpacing As Integer
    Private PendingReload As Boolean
    Private IsRefreshing As Boolean
    Public CurrentDisplayName As String
    ''' <summary>
    ''' _currentFilePath, CurrentFilePath and CurrentFilePath2 are three separate fields. Assigning
    ''' one leaves the other two holding their old values.
    ''' </summary>
    Private CurrentFilePath As String
    Private CurrentRating As Integer
    ''' <summary>
    ''' An index left at its default 0 is a valid array position. It silently selects the first
    ''' element instead of failing.
    ''' </summary>
    Private CurrentIndex As Integer
    Private CurrentSourceIndex As Integer
    Private IsCurrentValid As Boolean
    Private CounterPosition As Integer
    Private IsDisplayed As Boolean
    Private _isPolygonMode As Boolean
    Public DisplayMode As Integer
    Public HasArguments As Boolean
    Public CurrentPage As Integer
    Public CurrentPageName As String
    Public DisplayedPage As Integer
    Public IsNoPreview As Boolean
    Private _lastTagName As String
    ''' <summary>
    ''' Subtracting two DateTimes gives a TimeSpan whose Milliseconds property holds only the 0 to
    ''' 999 part. A 2.5 s gap gives Milliseconds 500 but TotalMilliseconds 2500.
    ''' </summary>
    Private LastNavigationTime As DateTime
    Private SavedCurrentIndex As Integer
    Private IsNavigationPaused As Boolean
    Private PausedAt As DateTime
    ''' <summary>
    ''' The Windows Forms timer alone does not nest Tick calls, but a handler that calls
    ''' Application.DoEvents lets the next tick run inside it.
    ''' </summary>
    Private _isHandlingTick As Boolean
    Private _lastTickTime As DateTime
    Public _isLoaded As Boolean
    Public _isArmed As Boolean
    Public _isPinned As Boolean
    Private _isLocked As Boolean
    Private _isEdgeDocked As Boolean
    Private _isHovering As Boolean
    Public _isFiltered As Boolean
    Private _isBusy2 As Boolean
    Private _isHighlighted2 As Boolean
    Public _highlightTime As DateTime
    Private _highlightX As Integer
    Private _highlightY As Integer
    Private _highlightWidth As Integer
    Private _highlightHeight As Integer
    Private _originWidth As Integer
    Private _originHeight As Integer
    Private _currentSelection As Integer
    Private _thumbnailIndex As Integer
    Private _isThumbnailShown As Boolean
    Private _centerX2 As Integer
    Private _centerY As Integer
    ''' <summary>
    ''' Integer Mod by a zero cell size throws DivideByZeroException, just as \ does.
    ''' </summary>
    Private _gridCellSize As Integer
    Private _gridOffsetX As Integer
    Private _gridOffsetY As Integer
    Private _gridStep As Integer
    Private _isFirstSample As Boolean
    Private _gridScaleX As Single
    Private _gridScaleY As Single
    ''' <summary>
    ''' KeyEventArgs.KeyData includes Shift, Control and Alt flags, while KeyCode strips them. A
    ''' stored value from one does not equal a Keys constant compared against the other.
    ''' </summary>
    Private _keyCode As Integer
    Private _busy As Boolean
    Private _keyRepeat As Integer
    Private _isShiftHeld As Boolean
    ''' <summary>
    ''' A wheel notch reports Delta 120, but precise devices send smaller values. A Delta of 40
    ''' gives 40 \ 120 = 0, so small deltas are lost unless they are accumulated.
    ''' </summary>
    Private _wheelDelta As Integer
    Private _lastMoveTime As DateTime
    Private _wheelStep As Integer
    ''' <summary>
    ''' A clamp written as Math.Max(_zoomMin, Math.Min(_zoomMax, value)) returns 0 for any value
    ''' while both limits are still 0.
    ''' </summary>
    Private _zoomStep As Integer
    Private _zoomMin As Integer
    Private _zoomMax As Integer
    Private _isOverlayActive As Boolean
    Private _exportFormat As String
    Private _exportQuality As Integer
    Private _exportWidth As Integer
    Private _hasDragged As Boolean
    Private _exportProgress As Integer
    ''' <summary>
    ''' In a ColorMatrix the translation row works in units where 1.0 is a full channel. An added
    ''' brightness of 0.2 therefore raises each channel by about 51.
    ''' </summary>
    Private _contrastValue As Single
    Private _brightnessValue As Single
    Private _saturationValue As Single
    Private _hueValue As Single
    Private _lastActivity As DateTime
    Public IsRefreshing2 As Boolean
    Public BrightnessLevel As Integer
    Private _importCount As Integer
    Private _importIndex As Integer
    ''' <summary>
    ''' While this is DateTime.MinValue, DateTime.Now is later than it, so any "wait until" test
    ''' passes immediately.
    ''' </summary>
    Private ThrottleUntil As DateTime
    Private _historyCount As Integer
    Private _historyIndex As Integer
    Private _savedWindowWidth As Integer
    Private _redoCount As Integer
    Private _lastMoveTime2 As DateTime
    Private _isUndoAvailable As Boolean
    ''' <summary>
    ''' Clipboard calls throw ThreadStateException off an STA thread. They can also raise
    ''' ExternalException while another process holds the clipboard open.
    ''' </summary>
    Private _clipboardData As Object
    Public _isClipboardFull As Boolean
    Private _isPasteMode As Boolean
    Public _isCutMode As Boolean
    Private _isCopyMode As Boolean
    Private _isMoveMode As Boolean
    Private _isDeleteMode As Boolean
    Private _isRenameMode As Boolean
    Private _isCreateMode As Boolean
    Private _isOpenMode As Boolean
    Private _isCloseMode As Boolean
    Private _isSaveMode As Boolean
    ''' <summary>
    ''' This is per form, while the Public Shared IsPanning further down is one value for all forms.
    ''' </summary>
    Private _isPanning As Boolean
    Public FitToScreen As Boolean
    Private _isHelpShown As Boolean
    Private IsTimerRunning As Boolean
    Private _helpPage As Integer
    Private _helpTotal As Integer
    Private _isUpdateAvailable As Boolean
    Private _updateUrl As String
    ''' <summary>
    ''' The default Color is Color.Empty, whose alpha is 0. Comparing it with Color.Transparent
    ''' returns False because Color equality also compares name state.
    ''' </summary>
    Private _backgroundColor As Color
    Private _hasInteracted As Boolean
    Private _themeName As String
    Public _installTime As DateTime
    Public _buildTime As DateTime
    Private _hotspotX As Integer
    Private _hotspotY As Integer
    Public ViewX As Integer
    Public ViewWidth As Integer
    Public ViewY As Integer
    Public ViewHeight As Integer
    Private _monitorChangeTime As DateTime
    Private _isMonitorChanged As Boolean
    ''' <summary>
    ''' Windows treats 96 DPI as 100 percent, so dpi * 100 \ 96 gives 125 for 120 DPI and 150 for
    ''' 144 DPI. While the DPI is still 0, that result is 0.
    ''' </summary>
    Private _dpiX As Integer
    Private _dpiY As Integer
    Private _scalePercent As Integer
    Private _scaleBase As Integer
    Private _isHighDpi As Boolean
    Private _isAutoScale As Boolean
    Private _isAnimationOn As Boolean
    Private _isVisualStyleOn As Boolean
    Private _isShadowOn As Boolean
    Private _shadowOffset As Integer
    Private _shadowAlpha As Integer
    ''' <summary>
    ''' Held as an Integer rather than a Color, this needs Color.FromArgb or ColorTranslator to
    ''' become a Color, and the two read bytes in different orders.
    ''' </summary>
    Private _shadowColor As Integer
    Private _sessionStart As DateTime
    Private _sessionEnd As DateTime
    Private _sessionCount As Integer
    Private _sessionSeconds As Integer
    Private _sessionErrors As Integer
    Public IsDragging As Boolean
    Private _logLevel As Integer
    Private _logCount As Integer
    Public _errorCount As Integer
    Public _warningCount As Integer
    Private _flushCount As Integer
    Private _bufferSize As Integer
    Private _bufferUsed As Integer
    Public _isBufferFull As Boolean
    Private _currentZoom As Integer
    Private _isLockHeld As Boolean
    ''' <summary>
    ''' Mapping a screen point back into an image undoes offset then scale. Screen x 300 with offset
    ''' 100 and scale 0.5 gives (300 - 100) / 0.5 = 400.
    ''' </summary>
    Private _cropScaleX As Single
    Private _cropScaleY As Single
    Private _cropOffsetX As Single
    Private _cropOffsetY As Single
    ''' <summary>
    ''' Each Font wraps a GDI handle. Dispose the previous font when replacing it, unless that font
    ''' is still assigned to a control.
    ''' </summary>
    Private _menuFont As Font
    Private _captionFont As Font
    ''' <summary>
    ''' Font.Height returns the font's line spacing in pixels, which is the step between lines of
    ''' text drawn with it.
    ''' </summary>
    Private _captionHeight As Integer
    Private _menuHeight As Integer
    Private _isDrawing As Boolean
    Private _isCaptionDrawn As Boolean
    ''' <summary>
    ''' Rectangle.Right is X + Width and lies outside the rectangle. A box with left 10 and right 20
    ''' is 10 wide and covers pixels 10 through 19.
    ''' </summary>
    Private _boxLeft As Integer
    Private _boxTop As Integer
    Private _boxRight As Integer
    Private _boxBottom As Integer
    Private _cellColumn As Integer
    Private _cellIndex As Integer
    Private _cellSelected As Integer
    Private _cellHover As Integer
    Private _anchorMinX As Integer
    Private _anchorMinY As Integer
    Private _anchorMaxX As Integer
    Private _anchorMaxY As Integer
    Private _highlightMode As Boolean
    Private _dragOriginX As Integer
    ''' <summary>
    ''' A column index comes from x \ width. A width of 100 puts x 250 in column 2, and a width of 0
    ''' throws DivideByZeroException.
    ''' </summary>
    Private _columnWidth As Integer
    Private _dragBaseX As Integer
    Private _columnCount As Integer
    Private _isClamped As Boolean
    Private _isColumnSelected As Boolean
    Private _lastOrangeEdge As Integer
    Private _columnIndex As Integer
    Public IsCentered As Boolean
    Private MeasureStep As Integer
    Private _isGrabbing As Boolean
    Private _lastDownX As Integer
    Private _lastDownY As Integer
    Public _isTableEditable As Boolean
    Private _lastMoveTime3 As DateTime
    Private _lastDragTime As DateTime
    Private _lastRefresh As DateTime
    Public _isTableSaved As Boolean
    Public _isTableLoaded As Boolean
    Private _lastKeyTime As DateTime
    Public IsDragging2 As Boolean
    Private _isTableFocused As Boolean
    Private _tableFocusTime As DateTime
    Private _isTableHovered As Boolean
    Private _isTableDragged As Boolean
    Public AreControlsEnabled As Boolean
    Public AreNavigationEnabled As Boolean
    Public _copyEnabled As Boolean
    Private _tableReadyTime As DateTime
    ''' <summary>
    ''' ContextMenuStrip.Show(Point) takes screen coordinates. Show(Control, Point) takes
    ''' coordinates relative to that control.
    ''' </summary>
    Private _menuLocation As Point
    Private LastMenuClosedTime As DateTime
    Public IsCancelled As Boolean
    Public IsLocked As Boolean
    Public IsDrawingEnabled As Boolean
    Public _isTableCopy As Boolean
    Public _isTableCut As Boolean
    ''' <summary>
    ''' Seven entries each, for the pages three back to three ahead of the shown one.
    ''' </summary>
    Public PageIndexBuffer(6) As Integer
    ''' <summary>
    ''' Its elements start as Nothing. If entries run in order, index 3 is the shown page, with 0 to
    ''' 2 behind it and 4 to 6 ahead.
    ''' </summary>
    Public PageNameBuffer(6) As String
    Public ResultIndex As Integer
    Public ResultName As String
    Private SavedOffset As Integer
    Private _isLocked3 As Boolean
    Public SkipFolderScan As Boolean
    Private _tableSearchIndex As Integer
    Public _isTableSearchOn As Boolean
    Public IsExternalOpen As Boolean
    Private _isListLoaded As Boolean
    Public ShouldResetIndex As Boolean
    Private IsSwitching As Boolean
    Public IsCancelled2 As Boolean
    Public IsFolderSelected As Boolean
    Public ShouldReloadList As Boolean
    Public IsDialogShown As Boolean
    ''' <summary>
    ''' OpenFileDialog.ShowDialog returns DialogResult.OK only when the user confirms a choice.
    ''' FileName should be trusted only after that result.
    ''' </summary>
    Public IsFileChosen As Boolean
    Public SelectedFileName As String
    Public IsPicListFile As Boolean
    Public IsFolderMode As Boolean
    Public IsNewSelection As Boolean
    Private _fileAuthor As String
    Private _archiveEntryName As String
    Private _archiveEntryPath As String
    Private _archiveFileName As String
    Public ImageCount As Integer
    ''' <summary>
    ''' DateTime.ToString without a format provider uses the current culture. Text built this way
    ''' differs between locales and must be parsed back with the same culture.
    ''' </summary>
    Public CreatedTimeText As String
    Public ModifiedTimeText As String
    Private _isLocking As Boolean
    ''' <summary>
    ''' A Font cannot change its size after creation. A different size needs a new Font, and the old
    ''' one then needs disposing.
    ''' </summary>
    Public _fontSize2 As Single
    Public _isRefreshing As Boolean
    Public _menuFont2 As Font
    Private _isTableFontBold As Boolean
    Private _fontChanged As Boolean
    Private _isTableFontUnderline As Boolean
    ''' <summary>
    ''' Until assigned this is 0, so a base size multiplied by it is 0, and the Font constructor
    ''' rejects that size.
    ''' </summary>
    Private _fontScale As Single
    Public _isOverlayShown As Boolean
    Private _isPanelVisible As Boolean
    Private _tableHeaderTime As DateTime
    Private _highlightMode2 As Integer
    Private _isTableFooterShown As Boolean
    Public Shared _lastAccessTime As DateTime
    Private _isTableLocked2 As Boolean
    Private _tableTitle As String
    Private _isTableTitleShown As Boolean
    Private _mousePoint As Point
    Private _mouseStart As Point
    Private _mouseEnd As Point
    Private _mouseDownTime As DateTime
    Private _mouseUpTime As DateTime
    Public _isDialogActive As Boolean
    Private _isMouseMoved As Boolean
    Private _isMouseClicked As Boolean
    Private _clickTime As DateTime
    Private _clickPosition As Point
    Private _cursorRestoreTime As DateTime
    ''' <summary>
    ''' Pointer travel is Math.Sqrt(dx * dx + dy * dy). A move of 3 across and 4 down gives a
    ''' distance of 5.
    ''' </summary>
    Private _doubleClickDistance As Single
    Private _isDoubleClickPending2 As Boolean
    Private _isDragReady As Boolean
    Private _isDragDropped As Boolean
    Private _selectedIndices As Integer()
    Public IsRotationPending As Boolean
    Private _lastFilePath As String
    ''' <summary>
    ''' Single sums drift. Adding 0.1F ten times gives about 1.0000001, so a zoom compared with =
    ''' against an exact value can miss.
    ''' </summary>
    Public Zoom As Single
    ''' <summary>
    ''' Field initializers run in the constructor before the rest of its body. This value is
    ''' therefore about 1.4142135 before any other setup, and two steps by it roughly double a size:
    ''' 100, about 141, then 200.
    ''' </summary>
    Private _baseZoom As Single = CSng(Math.Sqrt(2))
    Public _isSelectionLocked As Boolean
    Public _isSelectionVisible As Boolean
    Public _selectionCount As Integer
    Private _isSelectionAll As Boolean
    Private _autoCloseGuard As Boolean
    Private _isSelectionInvert As Boolean
    Private IsMenuFocused As Boolean
    Private IsIconMode As Boolean
    ''' <summary>
    ''' Environment.GetCommandLineArgs puts the program path at index 0.
    ''' My.Application.CommandLineArgs omits it, so indices differ by one between the two.
    ''' </summary>
    Public LastShortcutPath As String
    Public LastArguments As String
    Private IsExplorerOpened As Boolean
    Private SavedIndex As Integer
    Private SavedPosition As Integer
    Private SavedOffset2 As Integer
    ''' <summary>
    ''' Friend makes this field reachable from any code in the same assembly, but not from other
    ''' assemblies.
    ''' </summary>
    Friend SavedScale As Integer
    Private SavedRotation As Integer
    Private CurrentFilePath2 As String
    Public IsDialogOpen As Boolean
    Private IsDeleting As Boolean
    Private IsCropStarted As Boolean
    Private _isClipboardLocked As Boolean
    Private HasSelection As Boolean
    Private _clipboardCount As Integer
    Private _clipboardIndex As Integer
    Private _clipboardLimit As Integer
    Private _clipboardSize As Integer
    Private _clipboardStamp As Integer
    Private _clipboardFormat As Integer
    Private _clipboardFlags As Integer
    Private _clipboardMode As Integer
    ''' <summary>
    ''' Declared with upper bound 0, each histogram has exactly one element. Indexing with a channel
    ''' value such as 200 throws IndexOutOfRangeException until a ReDim to 255, and ReDim without
    ''' Preserve clears the contents.
    ''' </summary>
    Private _histogramRed(0) As Integer
    Private _histogramGreen(0) As Integer
    Private _histogramBlue(0) As Integer
    Private _histogramAlpha(0) As Integer
    Private _histogramLuma(0) As Integer
    Private _histogramEdge(0) As Integer
    Private _histogramHue(0) As Integer
    Private _histogramSaturation(0) As Integer
    ''' <summary>
    ''' Assigning the Single Zoom here needs CInt under Option Strict On. CInt rounds halves to
    ''' even, so 0.5 becomes 0 and 1.5 becomes 2.
    ''' </summary>
    Private PreviousZoom As Integer
    Private ViewWidth2 As Integer
    Private ViewHeight2 As Integer
    Private IsClosing As Boolean
    Public _histogramScale As Integer
    Private IsLoadingComplete As Boolean
    Private _isHistogramAuto As Boolean
    Private _histogramMinX As Integer
    Private _histogramMaxX As Integer
    Private _histogramMinY As Integer
    Private _histogramMaxY As Integer
    Private _histogramStepX As Integer
    Private _histogramStepY As Integer
    Private _histogramOffset As Integer
    Private _captureFolder As String
    ''' <summary>
    ''' Count += 1 is not atomic. If several threads change this counter, Interlocked.Increment and
    ''' Interlocked.Decrement keep it consistent.
    ''' </summary>
    Public ActiveOperations As Integer
    Private _captureCount As Integer
    Public _isHistogramRaw As Boolean
    Private IsHidden As Boolean
    Private _histogramTime As DateTime
    Private _isHistogramDirty As Boolean
    Private _isCloseRequested As Boolean
    Private _histogramBitmap As Bitmap
    Public _isHistogramBlend As Boolean
    Public _isHistogramInvert As Boolean
    Public _isHistogramClip As Boolean
    Private _isHistogramSmooth As Boolean
    Public _backupPath As String
    Private _isHistogramVisible As Boolean
    Public _isHistogramEnabled As Boolean
    Private _histogramRowCount As Integer
    Private _histogramColCount As Integer
    Public _maskPositive As Bitmap
    Public _maskNegative As Bitmap
    Private _isPreviewReady As Boolean
    ''' <summary>
    ''' Form.Opacity is a Double from 0 to 1. A whole-number value such as 40 needs dividing by 100
    ''' to give 0.4.
    ''' </summary>
    Private MinOpacity As Integer
    Public _isPreviewVisible As Boolean
    Private _inRenameDialog As Boolean
    Public _isPreviewBlank As Boolean
    Private _bandRight As Integer
    Private _bandLeft As Integer
    Private _previewScale As Integer
    Private _bandBottom As Integer
    Private _firstHitCheck As Boolean
    Private _dragMode As Boolean
    Public _isPreviewDone As Boolean
    Private _isPreviewError As Boolean
    Private _isPreviewCancelled As Boolean
    Private _previewScaleX As Single
    Private _previewScaleY As Single
    Private _previewOffsetX As Single
    Private _previewOffsetY As Single
    Private _previewAlpha As Single
    Private _previewGamma As Single
    Private _previewContrast As Single
    Private _previewBright As Single
    Private _previewSaturation As Single
    Private _isPreviewSharp As Boolean
    Private _previewSharpness As Integer
    Private _previewBlurX As Single
    Private _previewBlurY As Single
    Private _previewRotation As Single
    Private _previewSkew As Single
    Private _previewQuality As Integer
    Private _previewSpeed As Integer
    Private _isPreviewFast As Boolean
    Private _isPreviewSmooth As Boolean
    Public _isAnimating As Boolean
    ''' <summary>
    ''' [Enum].Parse throws ArgumentException for a name that is not a member of InterpolationMode.
    ''' [Enum].TryParse reports failure instead.
    ''' </summary>
    Private _interpolationModeName As String
    Private _isPreviewMarked As Boolean
    ''' <summary>
    ''' Graphics.DrawImage with a PointF array takes three points, for the upper-left, upper-right
    ''' and lower-left corners. The fourth corner follows from them, so only a parallelogram can be
    ''' produced.
    ''' </summary>
    Private OriginX As Single
    Private CornerAX As Single
    Private CornerBX As Single
    Private CornerCX As Single
    Private CornerDX As Single
    Private OriginY As Single
    Private CornerAY As Single
    Private CornerBY As Single
    Private CornerCY As Single
    Private CornerDY As Single
    ''' <summary>
    ''' A bounding box over four corners takes the minimum and maximum of four values. Corner x
    ''' values of 10, 90, -20 and 60 give -20 and 90, a width of 110.
    ''' </summary>
    Private MinX As Single
    Private MinY As Single
    Private MaxX As Single
    Private MaxY As Single
    Private _shapeFill As Single
    Private _shapeAlpha As Single
    Private _shapeGlow As Single
    Private _shapeShadow As Single
    ''' <summary>
    ''' This Shared CenterX is separate from the per-form _centerX and _centerX2. Renaming any of
    ''' them must keep all three spellings distinct.
    ''' </summary>
    Private Shared CenterX As Integer
    Private Shared CenterY As Integer
    Private PreviousCenterX As Integer
    Private PreviousCenterY As Integer
    Private ShortestEdgeLength As Integer
    Public Shared BoundsLeft As Integer
    Public Shared BoundsTop As Integer
    Public Shared BoundsRight As Integer
    Public Shared BoundsBottom As Integer
    Private SourceMinX As Single
    Private SourceMinY As Single
    Private SourceMaxX As Single
    Private SourceMaxY As Single
    ''' <summary>
    ''' This field differs from _scaleFactor only by the underscore. Because names are
    ''' case-insensitive, the underscore is the only thing keeping them apart.
    ''' </summary>
    Private ScaleFactor As Single
    ''' <summary>
    ''' Converting corner Singles to pixels rounds differently by method. CInt(-0.5) gives 0, while
    ''' Math.Floor(-0.5) gives -1.
    ''' </summary>
    Private PixelAX As Integer
    Private PixelAY As Integer
    Private PixelBX As Integer
    Private PixelBY As Integer
    Private PixelCX As Integer
    Private PixelCY As Integer
    Private PixelDX As Integer
    Private PixelDY As Integer
    ''' <summary>
    ''' The Shared width and height are stored apart from BoundsLeft through BoundsBottom. Nothing
    ''' recomputes them when an edge changes, so all six must be updated together.
    ''' </summary>
    Public Shared BoundsWidth As Integer
    Public Shared BoundsHeight As Integer
    ''' <summary>
    ''' This is another disposable Bitmap. Dispose the old image before assigning a new one.
    ''' </summary>
    Public ThumbnailImage As Bitmap
    Public SwapArguments As Boolean
    Private _evaluationState As Integer
    Private _overlayY As Integer
    Private _busyFlag As Boolean
    Private _idleTicks As Integer
    Public LastAutoAdvanceTime As DateTime
    ''' <summary>
    ''' If _overlayEnd is left at DateTime.MinValue, _overlayEnd - _overlayStart is a negative
    ''' TimeSpan.
    ''' </summary>
    Public _overlayStart As DateTime
    Public _overlayEnd As DateTime
    Private _isOverlayLocked As Boolean
    Private _overlayText As String
    Private _isLoadingFolder As Boolean
    Private _isOverlayBusy As Boolean
    Private _overlayKey As String
    Private _overlayUpdateTime As DateTime
    Private _forceUpdate As Boolean
    Private _hotZoneName As String
    Public _isHotZone As Boolean
    ''' <summary>
    ''' Cursor moves made through mouse_event or Cursor.Position raise MouseMove like user moves do.
    ''' A handler can tell them apart only through separate state.
    ''' </summary>
    Private _isAutoMoving As Boolean

    ''' <summary>
    ''' The events are injected into the system input stream. They go to whatever window is under
    ''' the cursor or holds mouse capture, not specifically to this form. When only dwFlags is
    ''' given, the remaining arguments default to 0, so no movement is added and button events
    ''' happen where the cursor already is.
    ''' </summary>
    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, Optional ByVal dx As Integer = 0, Optional ByVal dy As Integer = 0, Optional ByVal cButtons As Integer = 0, Optional ByVal dwExtraInfo As Integer = 0)
    ''' <summary>
    ''' Passing IntPtr.Zero returns a DC for the whole screen, which can serve as hdcDst for
    ''' UpdateLayeredWindow. Cleanup runs in reverse order: reselect the old object, then
    ''' DeleteObject on the bitmap, then DeleteDC on the memory DC, then ReleaseDC on this DC. Auto
    ''' lets the marshaler try A- or W-suffixed names as well, but these functions take no strings
    ''' and only the plain name is exported.
    ''' </summary>
    Public Declare Auto Function GetDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' A new memory DC starts with a 1x1 monochrome bitmap, so nothing useful can be drawn or
    ''' copied from it until a real bitmap is selected in. Free it with DeleteDC, never with
    ''' ReleaseDC.
    ''' </summary>
    Public Declare Auto Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As IntPtr
    ''' <summary>
    ''' SelectObject returns the object that was previously selected into the DC. Select that object
    ''' back in before the bitmap is deleted or the DC is freed, because an object that is still
    ''' selected into a DC cannot be deleted.
    ''' </summary>
    Public Declare Auto Function SelectObject Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    ''' <summary>
    ''' Use only on DCs from GetDC, with the same hWnd that was passed to GetDC. Returns 1 when the
    ''' DC was released and 0 when it was not.
    ''' </summary>
    Public Declare Auto Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' Returns nonzero on success. It fails for an invalid handle and for an object that is still
    ''' selected into a DC, so a handle that has not been deselected stays allocated.
    ''' </summary>
    Public Declare Auto Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Integer
    ''' <summary>
    ''' Use only on DCs from CreateCompatibleDC. DCs obtained from GetDC go to ReleaseDC instead.
    ''' </summary>
    Public Declare Auto Function DeleteDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' UpdateLayeredWindow fails unless the window has the WS_EX_LAYERED extended style, and also
    ''' after SetLayeredWindowAttributes has been used on it, as Form.Opacity below 1 does. Point
    ''' and Size are System.Drawing structures holding two Integers each, matching the Win32 POINT
    ''' and SIZE layout, and In marks them as passed by pointer without copying back. Declare
    ''' statements set SetLastError to True, so after a zero return Marshal.GetLastWin32Error
    ''' reports the reason.
    ''' </summary>
    Public Declare Auto Function UpdateLayeredWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hdcDst As IntPtr, <System.Runtime.InteropServices.In()> ByRef pptDst As Point, <System.Runtime.InteropServices.In()> ByRef psize As Size, ByVal hdcSrc As IntPtr, <System.Runtime.InteropServices.In()> ByRef pptSrc As Point, ByVal crKey As Integer, <System.Runtime.InteropServices.In()> ByRef pblend As BlendFunction, ByVal dwFlags As Integer) As Integer

End Class
