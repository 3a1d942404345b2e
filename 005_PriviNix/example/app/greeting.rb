class Greeting
  def initialize(name)
    @name = name
  end

  def text
    "Hello, #{@name}!"
  end
end
