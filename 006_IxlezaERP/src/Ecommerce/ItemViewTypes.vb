' Item list layouts. No member is 0, so an unset variable matches none.
Namespace Ecommerce
Public Enum ItemViewTypes
  SimpleList = 1
  DetailList = 2
  Tiles = 3
  Carousel = 4

  ElectroProfi = 90
  ElectroHobby = 91

End Enum
End Namespace
